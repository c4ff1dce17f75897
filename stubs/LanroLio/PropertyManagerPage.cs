// Stands in for the CAD system's property manager pages: a page records its groups and controls, which keep their state.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using SWPublished;
using SwConst;

namespace LanroLio
{
    public class PropertyManagerPage2
    {
        bool closing;
        public PropertyManagerPage2(LanroLio app, string title, int options, PropertyManagerPage2Handler2 handler)
        {
            App = app; Title = title; Options = options; Handler = handler;
        }
        public LanroLio App { get; }
        public string Title { get; }
        public int Options { get; }
        public PropertyManagerPage2Handler2 Handler { get; }
        public List<PropertyManagerPageControl> Controls { get; } = new List<PropertyManagerPageControl>();
        public bool IsShown { get; private set; }

        public PropertyManagerPageControl GetControl(int id) => Controls.FirstOrDefault(c => c.Id == id);
        public T GetControl<T>(int id) where T : PropertyManagerPageControl => Controls.OfType<T>().FirstOrDefault(c => c.Id == id);
        public List<PropertyManagerPageControl> GetControls(int id) => Controls.Where(c => c.Id == id).ToList();

        internal T Add<T>(T c, int id, string caption, int options, PropertyManagerPageGroup group) where T : PropertyManagerPageControl
        {
            c.Page = this; c.Group = group; c.Id = id; c.Caption = caption; c.Options = options;
            Controls.Add(c);
            return c;
        }

        public PropertyManagerPageGroup AddGroupBox(int Id, string Caption, int Options)
        {
            var g = Add(new PropertyManagerPageGroup(), Id, Caption, Options, null);
            g.Visible = (Options & (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Visible) != 0;
            g.Expanded = (Options & (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded) != 0;
            return g;
        }

        public void Show() { IsShown = true; }

        // As the CAD system does: OnClose with the reason, then AfterClose. A Close from inside those calls is ignored.
        public void Close(bool Okay)
        {
            if (closing || !IsShown) return;
            closing = true; IsShown = false;
            try
            {
                Handler.OnClose((int)(Okay ? swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay
                                           : swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel));
                Handler.AfterClose();
            }
            finally { closing = false; }
        }
    }

    public class PropertyManagerPageControl
    {
        public PropertyManagerPage2 Page { get; internal set; }
        public PropertyManagerPageGroup Group { get; internal set; }
        public int Id { get; internal set; }
        public int ControlType { get; internal set; }
        public int Options { get; internal set; }
        public string Caption { get; set; }
        public string Tip { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public int Height { get; set; }
        public int Style { get; set; }
    }

    public class PropertyManagerPageGroup : PropertyManagerPageControl
    {
        public bool Expanded { get; set; }

        public PropertyManagerPageControl AddControl(int Id, int ControlType, string Caption, int LeftAlign, int Options, string Tip)
        {
            PropertyManagerPageControl c;
            switch ((swControlType_e)ControlType)
            {
                case swControlType_e.swControlType_Label: c = new PropertyManagerPageLabel(); break;
                case swControlType_e.swControlType_Checkbox: c = new PropertyManagerPageCheckbox(); break;
                case swControlType_e.swControlType_Button: c = new PropertyManagerPageButton(); break;
                case swControlType_e.swControlType_Option: c = new PropertyManagerPageOption(); break;
                case swControlType_e.swControlType_Textbox: c = new PropertyManagerPageTextbox(); break;
                case swControlType_e.swControlType_Listbox: c = new PropertyManagerPageListbox(); break;
                case swControlType_e.swControlType_Combobox: c = new PropertyManagerPageCombobox(); break;
                case swControlType_e.swControlType_Selectionbox: c = new PropertyManagerPageSelectionbox(); break;
                default: c = new PropertyManagerPageControl(); break;
            }
            Page.Add(c, Id, Caption, Options, this);
            c.ControlType = ControlType; c.Tip = Tip;
            c.Visible = (Options & (int)swAddControlOptions_e.swControlOptions_Visible) != 0;
            c.Enabled = (Options & (int)swAddControlOptions_e.swControlOptions_Enabled) != 0;
            return c;
        }
    }

    public class PropertyManagerPageLabel : PropertyManagerPageControl { }
    public class PropertyManagerPageButton : PropertyManagerPageControl { }
    public class PropertyManagerPageCheckbox : PropertyManagerPageControl { public bool Checked { get; set; } }
    public class PropertyManagerPageTextbox : PropertyManagerPageControl { public string Text { get; set; } = ""; }

    // Option buttons of one group exclude each other.
    public class PropertyManagerPageOption : PropertyManagerPageControl
    {
        bool isChecked;
        public bool Checked
        {
            get => isChecked;
            set
            {
                if (value)
                    foreach (var o in Page.Controls.OfType<PropertyManagerPageOption>().Where(o => o.Group == Group)) o.isChecked = false;
                isChecked = value;
            }
        }
    }

    public class PropertyManagerPageItemsControl : PropertyManagerPageControl
    {
        public List<string> Items { get; } = new List<string>();
        public int CurrentSelection { get; set; } = -1;
        public int ItemCount => Items.Count;
        public string ItemText(int Index) => Index >= 0 && Index < Items.Count ? Items[Index] : "";
        public virtual void AddItems(object Texts)
        {
            if (Texts is Array a) foreach (var t in a) Items.Add(Convert.ToString(t));
            else Items.Add(Convert.ToString(Texts));
        }
        public void Clear() { Items.Clear(); CurrentSelection = -1; }
    }

    // A combobox shows its first item until another is chosen.
    public class PropertyManagerPageCombobox : PropertyManagerPageItemsControl
    {
        public override void AddItems(object Texts)
        {
            base.AddItems(Texts);
            if (CurrentSelection < 0 && Items.Count > 0) CurrentSelection = 0;
        }
    }

    public class PropertyManagerPageListbox : PropertyManagerPageItemsControl
    {
        public int GetSelectedItemsCount() => CurrentSelection >= 0 && CurrentSelection < Items.Count ? 1 : 0;
        public void SetSelectedItem(int Item, bool Selected)
        {
            if (Selected && Item >= 0 && Item < Items.Count) CurrentSelection = Item;
            else if (!Selected && Item == CurrentSelection) CurrentSelection = -1;
        }
    }

    // Holds what the active document's selection has of the filtered types, as the CAD system fills a focused selection box.
    public class PropertyManagerPageSelectionbox : PropertyManagerPageControl
    {
        public List<int> Filters { get; } = new List<int>();
        public void SetSelectionFilters(object SelType)
        {
            Filters.Clear();
            if (SelType is Array a) foreach (var t in a) Filters.Add(Convert.ToInt32(t));
            else Filters.Add(Convert.ToInt32(SelType));
        }
        public int ItemCount
        {
            get
            {
                object doc = Call(Page.App, "ActiveDoc");
                if (doc == null) return 0;
                object sm = Call(doc, "SelectionManager");
                int n = Convert.ToInt32(Call(sm, "GetSelectedObjectCount")), k = 0;
                for (int i = 1; i <= n; i++)
                    if (Filters.Count == 0 || Filters.Contains(Convert.ToInt32(Call(sm, "GetSelectedObjectType2", i)))) k++;
                return k;
            }
        }

        static object Call(object o, string name, params object[] args) =>
            o.GetType().InvokeMember(name, BindingFlags.GetProperty | BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance | BindingFlags.OptionalParamBinding, null, o, args);
    }
}
