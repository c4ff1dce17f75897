// Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6): the control arrays and Support functions the forms call.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public abstract class ControlArray<T> : Component, ISupportInitialize where T : Control, new()
    {
        private readonly SortedDictionary<short, T> items = new SortedDictionary<short, T>();
        protected ControlArray(IContainer Container) { Container?.Add(this); }
        public void BeginInit() { }
        public void EndInit() { }
        public void SetIndex(T o, short Index) => items[Index] = o;
        public T this[short Index] => items[Index];
        public short UBound() => items.Count == 0 ? (short)-1 : items.Keys.Max();
        // A new element is a copy of element 0 in the same parent, hidden until the caller shows it.
        public void Load(short Index)
        {
            if (items.ContainsKey(Index)) return;
            T p = items[0], c = new T();
            c.Bounds = p.Bounds; c.Text = p.Text; c.Font = p.Font; c.ForeColor = p.ForeColor; c.BackColor = p.BackColor;
            c.Cursor = p.Cursor; c.Enabled = p.Enabled; c.Visible = false; c.Name = p.Name + "_" + Index;
            p.Parent?.Controls.Add(c);
            items[Index] = c;
        }
    }

    public class TextBoxArray : ControlArray<TextBox> { public TextBoxArray(IContainer Container) : base(Container) { } }
    public class LabelArray : ControlArray<Label> { public LabelArray(IContainer Container) : base(Container) { } }
    public class CheckBoxArray : ControlArray<CheckBox> { public CheckBoxArray(IContainer Container) : base(Container) { } }
    public class GroupBoxArray : ControlArray<GroupBox> { public GroupBoxArray(IContainer Container) : base(Container) { } }

    [StandardModule]
    public static class Support
    {
        private const double TwipsPerPixel = 15;
        public static double TwipsToPixelsX(double X) => X / TwipsPerPixel;
        public static double TwipsToPixelsY(double Y) => Y / TwipsPerPixel;
        public static double PixelsToTwipsX(double X) => X * TwipsPerPixel;
        public static double PixelsToTwipsY(double Y) => Y * TwipsPerPixel;
        // Modal 1 shows the form as a dialog, anything else modeless.
        public static void ShowForm(Form Form, object Modal = null, object OwnerForm = null)
        {
            if (Convert.ToInt32(Modal ?? 0) == 1) Form.ShowDialog(OwnerForm as IWin32Window);
            else Form.Show(OwnerForm as IWin32Window);
        }
        // As in VB6, a numeric string (also "&h..") is formatted as the number it stands for.
        public static string Format(object Expression, string Style = "")
        {
            if (Expression is string s && Information.IsNumeric(s)) Expression = Conversions.ToDouble(s);
            return Strings.Format(Expression, Style);
        }
    }
}
