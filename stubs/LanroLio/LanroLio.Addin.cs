// Stands in for the CAD system's application, add-in side: callback object, menus, toolbar, property manager pages, messages.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using SWPublished;

namespace LanroLio
{
    public partial class LanroLio
    {
        public class AddinMenu { public int DocType, Position; public string Name; }
        public class AddinToolbar { public int Id, Cookie, MenuPosition, DocTypes; public string Title, SmallBitmap, LargeBitmap; }
        public class AddinCommand { public int DocType, Cookie, ToolbarId, Position; public string Text, Callback, EnableMethod, Hint; }

        int lastToolbarId;
        public object AddinCallback { get; private set; }
        public int AddinCookie { get; private set; }
        public List<AddinMenu> Menus { get; } = new List<AddinMenu>();
        public List<AddinCommand> MenuItems { get; } = new List<AddinCommand>();
        public List<AddinToolbar> Toolbars { get; } = new List<AddinToolbar>();
        public List<AddinCommand> ToolbarCommands { get; } = new List<AddinCommand>();
        public List<PropertyManagerPage2> Pages { get; } = new List<PropertyManagerPage2>();
        public List<string> UserMessages { get; } = new List<string>();

        public bool SetAddinCallbackInfo(int ModuleHandle, object AddinCallbacks, int Cookie)
        {
            // ModuleHandle is ignored and the call always returns true. Only the callback object
            // and cookie are kept, for RunCommand.
            AddinCallback = AddinCallbacks; AddinCookie = Cookie;
            return true;
        }

        public bool AddMenu(int DocType, string Menu, int Position)
        {
            Menus.Add(new AddinMenu { DocType = DocType, Name = Menu, Position = Position });
            return true;
        }

        public bool AddMenuItem2(int DocType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString)
        {
            MenuItems.Add(new AddinCommand { DocType = DocType, Cookie = Cookie, Text = MenuItem, Position = Position, Callback = MenuCallback, EnableMethod = MenuEnableMethod, Hint = HintString });
            return true;
        }

        // Removes the menu and every item under it ("text@...@menu") for that document type.
        public bool RemoveMenu(int DocType, string MenuItemString, string CallbackFcnAndModule)
        {
            int n = Menus.RemoveAll(m => m.DocType == DocType && m.Name == MenuItemString);
            n += MenuItems.RemoveAll(i => i.DocType == DocType && (i.Text == MenuItemString || i.Text.EndsWith("@" + MenuItemString)));
            return n > 0;
        }

        public int AddToolbar4(int Cookie, string Title, string SmallBitmapImage, string LargeBitmapImage, int MenuPositionForToolbar, int DocTypes)
        {
            Toolbars.Add(new AddinToolbar { Id = ++lastToolbarId, Cookie = Cookie, Title = Title, SmallBitmap = SmallBitmapImage, LargeBitmap = LargeBitmapImage, MenuPosition = MenuPositionForToolbar, DocTypes = DocTypes });
            return lastToolbarId;
        }

        public bool AddToolbarCommand2(int Cookie, int ToolbarId, int ToolbarIndex, string ButtonCallback, string ButtonEnableMethod, string ToolTip, string HintString)
        {
            ToolbarCommands.Add(new AddinCommand { Cookie = Cookie, ToolbarId = ToolbarId, Position = ToolbarIndex, Callback = ButtonCallback, EnableMethod = ButtonEnableMethod, Text = ToolTip, Hint = HintString });
            return true;
        }

        public bool RemoveToolbar2(int Cookie, int ToolbarId)
        {
            ToolbarCommands.RemoveAll(c => c.ToolbarId == ToolbarId);
            return Toolbars.RemoveAll(t => t.Cookie == Cookie && t.Id == ToolbarId) > 0;
        }

        // Host side: runs the callback of that name on the add-in's callback object, as a menu or toolbar click does.
        public object RunCommand(string callbackName)
        {
            var m = AddinCallback?.GetType().GetMethod(callbackName, BindingFlags.Public | BindingFlags.Instance, null, Type.EmptyTypes, null);
            if (m == null) throw new MissingMethodException(AddinCallback?.GetType().FullName, callbackName);
            try { return m.Invoke(AddinCallback, null); }
            catch (TargetInvocationException e) { ExceptionDispatchInfo.Capture(e.InnerException).Throw(); throw; }
        }

        public PropertyManagerPage2 CreatePropertyManagerPage(string Title, int Options, object Handler, ref int Errors)
        {
            var page = new PropertyManagerPage2(this, Title, Options, (PropertyManagerPage2Handler2)Handler);
            Pages.Add(page);
            Errors = 0;
            return page;
        }

        // Host side: the page bound to that handler (the last one made for it).
        public PropertyManagerPage2 GetPage(object handler) => Pages.LastOrDefault(p => ReferenceEquals(p.Handler, handler));

        /// <summary>
        /// Unlike the CAD API, which shows a message box, both of these only record the text.
        /// SendMsgToUser2 also ignores Icon and Buttons and returns nothing instead of the button
        /// the user clicked.
        /// </summary>
        public void SendMsgToUser(string Message) { UserMessages.Add(Message); }
        public void SendMsgToUser2(string Message, int Icon, int Buttons) { UserMessages.Add(Message); }
    }
}
