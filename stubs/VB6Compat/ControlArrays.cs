// Stand-in for Microsoft.VisualBasic.Compatibility.VB6's control arrays (not shipped with Mono):
// controls registered under an index, looked up by index or by control, with their events
// forwarded so that one handler serves the whole array.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public abstract class BaseControlArray : Component, ISupportInitialize
    {
        private readonly SortedDictionary<short, Control> byIndex = new SortedDictionary<short, Control>();
        private readonly Dictionary<Control, short> byControl = new Dictionary<Control, short>();

        protected BaseControlArray()
        {
        }

        protected BaseControlArray(IContainer container)
        {
            if (container != null)
                container.Add(this);
        }

        /// <summary>Puts control into the array at index (replacing whatever held that index).</summary>
        public void SetIndex(Control control, short index)
        {
            if (control == null)
                throw new ArgumentNullException("control");
            Control old;
            if (byIndex.TryGetValue(index, out old) && old != control)
            {
                byControl.Remove(old);
                Unhook(old);
            }
            short oldIndex;
            if (byControl.TryGetValue(control, out oldIndex))
                byIndex.Remove(oldIndex);
            else
                Hook(control);
            byIndex[index] = control;
            byControl[control] = index;
        }

        /// <summary>The index of control in the array; an error if it is not in it.</summary>
        public short GetIndex(Control control)
        {
            short index;
            if (control == null || !byControl.TryGetValue(control, out index))
                throw new ArgumentException("The control is not an element of this control array.");
            return index;
        }

        public int Count
        {
            get { return byIndex.Count; }
        }

        protected Control BaseGetItem(short index)
        {
            Control c;
            if (!byIndex.TryGetValue(index, out c))
                throw new IndexOutOfRangeException("Control array element " + index + " doesn't exist.");
            return c;
        }

        /// <summary>Attaches the array's forwarders to a new element.</summary>
        protected virtual void Hook(Control control)
        {
        }

        protected virtual void Unhook(Control control)
        {
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>
    /// This stub forwards none of its labels' events, unlike the VB6 compatibility LabelArray,
    /// which exposes events such as Click for every element.
    /// </summary>
    public class LabelArray : BaseControlArray
    {
        public LabelArray() { }
        public LabelArray(IContainer container) : base(container) { }

        public Label this[short index]
        {
            get { return (Label)BaseGetItem(index); }
        }
    }

    /// <summary>
    /// No events are forwarded here, unlike the compatibility TextBoxArray, which exposes its text
    /// boxes' events such as TextChanged.
    /// </summary>
    public class TextBoxArray : BaseControlArray
    {
        public TextBoxArray() { }
        public TextBoxArray(IContainer container) : base(container) { }

        public TextBox this[short index]
        {
            get { return (TextBox)BaseGetItem(index); }
        }
    }

    public class RadioButtonArray : BaseControlArray
    {
        public RadioButtonArray() { }
        public RadioButtonArray(IContainer container) : base(container) { }

        public RadioButton this[short index]
        {
            get { return (RadioButton)BaseGetItem(index); }
        }

        /// <summary>
        /// Only CheckedChanged is forwarded in this stub; the compatibility RadioButtonArray also
        /// exposes its buttons' other events, such as Click.
        /// </summary>
        public event EventHandler CheckedChanged;

        protected override void Hook(Control control)
        {
            ((RadioButton)control).CheckedChanged += OnCheckedChanged;
        }

        protected override void Unhook(Control control)
        {
            ((RadioButton)control).CheckedChanged -= OnCheckedChanged;
        }

        private void OnCheckedChanged(object sender, EventArgs e)
        {
            if (CheckedChanged != null) CheckedChanged(sender, e);
        }
    }

    public class CheckBoxArray : BaseControlArray
    {
        public CheckBoxArray() { }
        public CheckBoxArray(IContainer container) : base(container) { }

        public CheckBox this[short index]
        {
            get { return (CheckBox)BaseGetItem(index); }
        }

        public event EventHandler CheckStateChanged;

        protected override void Hook(Control control)
        {
            ((CheckBox)control).CheckStateChanged += OnCheckStateChanged;
        }

        protected override void Unhook(Control control)
        {
            ((CheckBox)control).CheckStateChanged -= OnCheckStateChanged;
        }

        private void OnCheckStateChanged(object sender, EventArgs e)
        {
            if (CheckStateChanged != null) CheckStateChanged(sender, e);
        }
    }
}
