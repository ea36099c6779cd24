// Stand-in for the control arrays of Microsoft.VisualBasic.Compatibility.VB6 (LabelArray, RadioButtonArray,
// TextBoxArray, CheckBoxArray, GroupBoxArray): SetIndex/GetIndex, the indexer, and the events of the members
// raised by the array with the member as sender.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public abstract class BaseControlArray : Component, ISupportInitialize
    {
        private readonly SortedDictionary<short, Control> items = new SortedDictionary<short, Control>();

        protected BaseControlArray(IContainer container) { container?.Add(this); }

        protected void BaseSetIndex(Control o, short index)
        {
            items[index] = o;
            HookUpControlEvents(o);
        }

        protected short BaseGetIndex(Control o)
        {
            foreach (var pair in items)
                if (pair.Value == o) return pair.Key;
            return -1;
        }

        protected Control BaseGetItem(short index) => items[index];

        public int Count => items.Count;

        /// <summary>Joins the member's events to the array's events.</summary>
        protected abstract void HookUpControlEvents(Control o);

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LabelArray : BaseControlArray
    {
        public LabelArray(IContainer container) : base(container) { }
        public Label this[short index] => (Label)BaseGetItem(index);
        public void SetIndex(Label o, short index) => BaseSetIndex(o, index);
        protected override void HookUpControlEvents(Control o) { }
    }

    public class RadioButtonArray : BaseControlArray
    {
        public RadioButtonArray(IContainer container) : base(container) { }
        public event EventHandler CheckedChanged;
        public RadioButton this[short index] => (RadioButton)BaseGetItem(index);
        public void SetIndex(RadioButton o, short index) => BaseSetIndex(o, index);
        public short GetIndex(RadioButton o) => BaseGetIndex(o);
        protected override void HookUpControlEvents(Control o) =>
            ((RadioButton)o).CheckedChanged += (s, e) => CheckedChanged?.Invoke(s, e);
    }

    public class CheckBoxArray : BaseControlArray
    {
        public CheckBoxArray(IContainer container) : base(container) { }
        public event EventHandler CheckStateChanged;
        public CheckBox this[short index] => (CheckBox)BaseGetItem(index);
        public void SetIndex(CheckBox o, short index) => BaseSetIndex(o, index);
        public short GetIndex(CheckBox o) => BaseGetIndex(o);
        protected override void HookUpControlEvents(Control o) =>
            ((CheckBox)o).CheckStateChanged += (s, e) => CheckStateChanged?.Invoke(s, e);
    }

    public class TextBoxArray : BaseControlArray
    {
        public TextBoxArray(IContainer container) : base(container) { }
        public TextBox this[short index] => (TextBox)BaseGetItem(index);
        public void SetIndex(TextBox o, short index) => BaseSetIndex(o, index);
        protected override void HookUpControlEvents(Control o) { }
    }

    public class GroupBoxArray : BaseControlArray
    {
        public GroupBoxArray(IContainer container) : base(container) { }
        protected override void HookUpControlEvents(Control o) { }
    }
}
