// Stand-in for DevExpress.XtraEditors.Repository / .Controls / .Mask (DevExpress WinForms): editor settings
// ("repository items"), editor buttons and their event arguments, written from the calls in DigitalPro.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>
    /// Imitates DevExpress WinForms editor settings. Repository items hold an editor's options and
    /// raise PropertiesChanged when a setting changes, unless a BeginUpdate/EndUpdate pair is open.
    /// They format values through GetDisplayText and build a matching editor control in
    /// CreateEditor. Editor buttons, button and combo-box item collections, lookup columns and
    /// event arguments support them.
    /// </summary>
    public enum BorderStyles { Default, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003, NoBorder }
    public enum ButtonPredefines { Ellipsis, Close, Combo, Delete, DropDown, Glyph, Left, OK, Plus, Minus, Right, SpinDown, SpinLeft, SpinRight, SpinUp, Redo, Undo, Down, Up }
    public enum CheckStyles { Standard, Radio, Style1, Style2, Style3, Style4, Style5, UserDefined }
    public enum ShowDropDown { Never, SingleClick, DoubleClick }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }

    /// <summary>A button drawn in a button editor.</summary>
    public class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Ellipsis) { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; Enabled = true; Visible = true; Width = -1; Caption = ""; }

        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft,
            HorzAlignment appearanceAlignment, Image image, KeyShortcut shortcut, string toolTip)
        {
            Kind = kind; Caption = caption ?? ""; Width = width; Enabled = enabled; Visible = visible; IsLeft = isLeft;
            Image = image; Shortcut = shortcut; ToolTip = toolTip;
        }

        public ButtonPredefines Kind { get; set; }
        public string Caption { get; set; }
        public int Width { get; set; }
        public bool Enabled { get; set; }
        public bool Visible { get; set; }
        public bool IsLeft { get; set; }
        public Image Image { get; set; }
        public KeyShortcut Shortcut { get; set; }
        public string ToolTip { get; set; }
        public object Tag { get; set; }
        public int Index { get; internal set; } = -1;

        /// <summary>Text to show on a plain button for this kind.</summary>
        public string DisplayText
        {
            get
            {
                if (!string.IsNullOrEmpty(Caption)) return Caption;
                switch (Kind)
                {
                    case ButtonPredefines.Plus: return "+";
                    case ButtonPredefines.Minus: return "-";
                    case ButtonPredefines.Delete: case ButtonPredefines.Close: return "x";
                    case ButtonPredefines.OK: return "OK";
                    case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.Down: return "v";
                    default: return "...";
                }
            }
        }
    }

    public class EditorButtonCollection : Collection<EditorButton>
    {
        public event EventHandler CollectionChanged;

        public void AddRange(EditorButton[] buttons) { foreach (var b in buttons) Add(b); }

        protected override void InsertItem(int index, EditorButton item) { base.InsertItem(index, item); Renumber(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Renumber(); }
        protected override void SetItem(int index, EditorButton item) { base.SetItem(index, item); Renumber(); }
        protected override void ClearItems() { base.ClearItems(); Renumber(); }

        void Renumber()
        {
            for (int i = 0; i < Count; i++) this[i].Index = i;
            CollectionChanged?.Invoke(this, EventArgs.Empty);
        }
    }

    public class ButtonPressedEventArgs : EventArgs
    {
        public ButtonPressedEventArgs(EditorButton button) { Button = button; }
        public EditorButton Button { get; }
    }

    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

    public class ProcessNewValueEventArgs : EventArgs
    {
        public ProcessNewValueEventArgs(object displayValue) { DisplayValue = displayValue; }
        public object DisplayValue { get; set; }
        public bool Handled { get; set; }
    }

    public delegate void ProcessNewValueEventHandler(object sender, ProcessNewValueEventArgs e);

    public class LookUpColumnInfo
    {
        public LookUpColumnInfo() : this("", 20, "") { }
        public LookUpColumnInfo(string fieldName) : this(fieldName, 20, fieldName) { }
        public LookUpColumnInfo(string fieldName, int width) : this(fieldName, width, fieldName) { }
        public LookUpColumnInfo(string fieldName, int width, string caption)
        {
            FieldName = fieldName; Width = width; Caption = caption; Visible = true; FormatString = "";
        }

        public string FieldName { get; set; }
        public string Caption { get; set; }
        public int Width { get; set; }
        public bool Visible { get; set; }
        public string FormatString { get; set; }
        public FormatType FormatType { get; set; }
    }

    public class LookUpColumnInfoCollection : Collection<LookUpColumnInfo>
    {
        public LookUpColumnInfo this[string fieldName]
        {
            get { foreach (var c in this) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c; return null; }
        }

        public void AddRange(LookUpColumnInfo[] columns) { foreach (var c in columns) Add(c); }
    }

    /// <summary>An entry of a CheckedListBoxControl.</summary>
    public class CheckedListBoxItem
    {
        public CheckedListBoxItem() { }
        public CheckedListBoxItem(object value) { Value = value; }
        public CheckedListBoxItem(object value, CheckState state) { Value = value; CheckState = state; }
        public CheckedListBoxItem(object value, string description) { Value = value; Description = description; }

        public object Value { get; set; }
        public string Description { get; set; }
        public CheckState CheckState { get; set; }
        public bool Enabled { get; set; } = true;

        public override string ToString() { return Description ?? (Value == null ? "" : Value.ToString()); }
    }

    /// <summary>Items of a ComboBoxEdit.</summary>
    public class ComboBoxItemCollection : Collection<object>
    {
        public event EventHandler CollectionChanged;

        public void AddRange(object[] items) { foreach (var i in items) base.InsertItem(Count, i); OnChanged(); }

        protected override void InsertItem(int index, object item) { base.InsertItem(index, item); OnChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); OnChanged(); }
        protected override void SetItem(int index, object item) { base.SetItem(index, item); OnChanged(); }
        protected override void ClearItems() { base.ClearItems(); OnChanged(); }

        void OnChanged() { CollectionChanged?.Invoke(this, EventArgs.Empty); }
    }
}

namespace DevExpress.XtraEditors.Mask
{
    public class MaskProperties
    {
        public string EditMask { get; set; } = "";
    }
}

namespace DevExpress.XtraEditors
{
    /// <summary>What every editor of this stand-in offers: a value, its change event and its settings.</summary>
    public interface IBaseEdit
    {
        object EditValue { get; set; }
        event EventHandler EditValueChanged;
        Repository.RepositoryItem Properties { get; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>Settings of one kind of editor; shared by bar items, grid and tree columns and the editor controls.</summary>
    [ToolboxItem(false)]
    public class RepositoryItem : Component, ISupportInitialize
    {
        readonly AppearanceObject appearance = new AppearanceObject();
        int updateCount;
        bool readOnly, enabled = true;

        public RepositoryItem() { appearance.Changed += (s, e) => OnPropertiesChanged(); }

        public string Name { get; set; } = "";
        public bool AutoHeight { get; set; } = true;
        public bool AllowFocused { get; set; } = true;
        public BorderStyles BorderStyle { get; set; }
        public AppearanceObject Appearance { get { return appearance; } }
        public bool ReadOnly { get { return readOnly; } set { readOnly = value; OnPropertiesChanged(); } }
        public bool Enabled { get { return enabled; } set { enabled = value; OnPropertiesChanged(); } }
        public object Tag { get; set; }

        /// <summary>Raised when a setting changes (outside BeginUpdate/EndUpdate).</summary>
        public event EventHandler PropertiesChanged;
        public event KeyEventHandler KeyDown;
        public event EventHandler EditValueChanged;

        public void BeginUpdate() { updateCount++; }
        public void EndUpdate() { if (updateCount > 0) updateCount--; if (updateCount == 0) OnPropertiesChanged(); }
        public bool IsUpdating { get { return updateCount > 0; } }
        public virtual void BeginInit() { BeginUpdate(); }
        public virtual void EndInit() { EndUpdate(); }

        protected internal void OnPropertiesChanged()
        {
            if (updateCount == 0) PropertiesChanged?.Invoke(this, EventArgs.Empty);
        }

        protected internal virtual void RaiseKeyDown(object sender, KeyEventArgs e) { KeyDown?.Invoke(sender, e); }
        protected internal virtual void RaiseEditValueChanged(object sender, EventArgs e) { EditValueChanged?.Invoke(sender, e); }

        /// <summary>Text shown for a value (grids and trees use it).</summary>
        public virtual string GetDisplayText(object editValue)
        {
            return editValue == null || editValue is DBNull ? "" : editValue.ToString();
        }

        /// <summary>Makes a live editor control that uses these settings.</summary>
        public virtual Control CreateEditor()
        {
            var e = new TextEdit();
            e.Properties.Assign(this);
            return e;
        }

        /// <summary>
        /// In this stub only the base settings are copied, and only the check-edit settings add to
        /// them, so formats, masks, buttons, combo items and lookup sources are not carried over;
        /// DevExpress repository items also copy the settings of their own kind.
        /// </summary>
        public virtual void Assign(RepositoryItem item)
        {
            if (item == null || item == this) return;
            Name = item.Name; AutoHeight = item.AutoHeight; AllowFocused = item.AllowFocused;
            BorderStyle = item.BorderStyle; readOnly = item.readOnly; enabled = item.enabled;
            appearance.Assign(item.appearance);
        }

        internal static void Hook(Control editor, RepositoryItem props)
        {
            editor.KeyDown += (s, e) => props.RaiseKeyDown(s, e);
        }
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        public MaskProperties Mask { get; } = new MaskProperties();
        public int MaxLength { get; set; }
        public string NullText { get; set; } = "";

        public override string GetDisplayText(object editValue)
        {
            if (editValue == null || editValue is DBNull) return NullText ?? "";
            return DisplayFormat.GetDisplayText(editValue);
        }

        public override Control CreateEditor()
        {
            var e = new TextEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public override Control CreateEditor()
        {
            var e = new MemoEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        readonly EditorButtonCollection buttons = new EditorButtonCollection();

        public RepositoryItemButtonEdit()
        {
            buttons.CollectionChanged += (s, e) => OnPropertiesChanged();
        }

        public EditorButtonCollection Buttons { get { return buttons; } }
        public BorderStyles ButtonsStyle { get; set; }
        public TextEditStyles TextEditStyle { get; set; }

        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;

        protected internal virtual void RaiseButtonClick(object sender, ButtonPressedEventArgs e)
        {
            // This stub raises ButtonPressed and then ButtonClick from one call, whereas in
            // DevExpress ButtonPressed fires when the mouse button goes down on an editor button
            // and ButtonClick fires only after a full click.
            ButtonPressed?.Invoke(sender, e);
            ButtonClick?.Invoke(sender, e);
        }

        public override Control CreateEditor()
        {
            var e = new ButtonEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        public RepositoryItemPopupBase() { }
        public bool ShowPopupShadow { get; set; } = true;
        public ShowDropDown ShowDropDown { get; set; } = ShowDropDown.SingleClick;
        public int PopupWidth { get; set; }
        public bool ImmediatePopup { get; set; }
        public int DropDownRows { get; set; } = 7;
    }

    public class RepositoryItemComboBox : RepositoryItemPopupBase
    {
        readonly ComboBoxItemCollection items = new ComboBoxItemCollection();

        public RepositoryItemComboBox()
        {
            items.CollectionChanged += (s, e) => OnPropertiesChanged();
        }

        public ComboBoxItemCollection Items { get { return items; } }

        public override Control CreateEditor()
        {
            var e = new ComboBoxEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public override Control CreateEditor()
        {
            var e = new DateEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        /// <summary>
        /// MaxValue starts at 100 in this stub, whereas DevExpress spin editors start with both
        /// limits at 0, which leaves the value unlimited.
        /// </summary>
        decimal minValue, maxValue = 100;
        public decimal MinValue { get { return minValue; } set { minValue = value; OnPropertiesChanged(); } }
        public decimal MaxValue { get { return maxValue; } set { maxValue = value; OnPropertiesChanged(); } }

        public override Control CreateEditor()
        {
            var e = new SpinEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemColorEdit : RepositoryItemPopupBase
    {
        public bool ShowColorDialog { get; set; } = true;
        public bool ShowCustomColors { get; set; } = true;

        public override string GetDisplayText(object editValue)
        {
            if (editValue is Color c) return c.IsNamedColor ? c.Name : string.Format("{0}, {1}, {2}", c.R, c.G, c.B);
            return base.GetDisplayText(editValue);
        }

        public override Control CreateEditor()
        {
            var e = new ColorEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemImageEdit : RepositoryItemPopupBase
    {
        public override string GetDisplayText(object editValue) { return editValue == null ? "" : "(image)"; }

        public override Control CreateEditor()
        {
            var e = new ImageEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "Check";
        CheckStyles checkStyle;
        int radioGroupIndex = -1;
        bool allowGrayed;

        public string Caption { get { return caption; } set { caption = value; OnPropertiesChanged(); } }
        public CheckStyles CheckStyle { get { return checkStyle; } set { checkStyle = value; OnPropertiesChanged(); } }
        public int RadioGroupIndex { get { return radioGroupIndex; } set { radioGroupIndex = value; OnPropertiesChanged(); } }
        public bool AllowGrayed { get { return allowGrayed; } set { allowGrayed = value; OnPropertiesChanged(); } }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public object ValueGrayed { get; set; }

        public override string GetDisplayText(object editValue)
        {
            if (editValue is bool b) return b ? "Checked" : "Unchecked";
            return base.GetDisplayText(editValue);
        }

        public override Control CreateEditor()
        {
            var e = new CheckEdit();
            e.SetSharedProperties(this);
            return e;
        }

        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemCheckEdit c)
            {
                caption = c.caption; checkStyle = c.checkStyle; radioGroupIndex = c.radioGroupIndex; allowGrayed = c.allowGrayed;
            }
        }
    }

    /// <summary>
    /// Without a CreateEditor override, this stub builds a plain TextEdit for progress bar
    /// settings, whereas DevExpress builds a ProgressBarControl.
    /// </summary>
    public class RepositoryItemProgressBar : RepositoryItem
    {
        int minimum, maximum = 100;
        public int Minimum { get { return minimum; } set { minimum = value; OnPropertiesChanged(); } }
        public int Maximum { get { return maximum; } set { maximum = value; OnPropertiesChanged(); } }
        public int Step { get; set; } = 10;
    }

    /// <summary>Lookup over a list of rows: shows DisplayMember, stores ValueMember.</summary>
    public class RepositoryItemLookUpEdit : RepositoryItemPopupBase
    {
        readonly LookUpColumnInfoCollection columns = new LookUpColumnInfoCollection();
        object dataSource;
        string displayMember = "", valueMember = "";

        public RepositoryItemLookUpEdit() { NullText = "[EditValue is null]"; }

        public LookUpColumnInfoCollection Columns { get { return columns; } }
        /// <summary>The rows; a list that reports its changes (IBindingList) refreshes the editors when it changes.</summary>
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                if (dataSource is IBindingList previous) previous.ListChanged -= DataSourceListChanged;
                dataSource = value;
                if (dataSource is IBindingList list) list.ListChanged += DataSourceListChanged;
                OnPropertiesChanged();
            }
        }

        void DataSourceListChanged(object sender, ListChangedEventArgs e) { OnPropertiesChanged(); }
        public string DisplayMember { get { return displayMember; } set { displayMember = value ?? ""; OnPropertiesChanged(); } }
        public string ValueMember { get { return valueMember; } set { valueMember = value ?? ""; OnPropertiesChanged(); } }

        public event ProcessNewValueEventHandler ProcessNewValue;

        protected internal virtual void RaiseProcessNewValue(object sender, ProcessNewValueEventArgs e) { ProcessNewValue?.Invoke(sender, e); }

        /// <summary>
        /// The body is empty in this stub, whereas in DevExpress BestFit resizes the lookup columns
        /// to fit their content.
        /// </summary>
        public void BestFit() { }

        /// <summary>Adds a column for each public property of the rows.</summary>
        public void PopulateColumns()
        {
            columns.Clear();
            object first = null;
            foreach (var row in GetRows()) { first = row; break; }
            if (first == null) return;
            foreach (PropertyDescriptor p in TypeDescriptor.GetProperties(first))
                columns.Add(new LookUpColumnInfo(p.Name, 20, p.Name));
        }

        /// <summary>The rows of the data source (an IEnumerable, IListSource, or a dictionary's values).</summary>
        public IEnumerable GetRows()
        {
            object ds = dataSource;
            if (ds is IListSource ls) ds = ls.GetList();
            if (ds is IDictionary d) ds = d.Values;
            if (ds is IEnumerable en)
            {
                foreach (var o in en) yield return o;
            }
        }

        public object GetDataSourceRowByDisplayValue(object displayValue)
        {
            string s = displayValue == null ? null : displayValue.ToString();
            if (s == null) return null;
            foreach (var row in GetRows())
                if (string.Equals(GetDisplayValue(row), s, StringComparison.CurrentCultureIgnoreCase)) return row;
            return null;
        }

        public object GetDataSourceRowByKeyValue(object keyValue)
        {
            if (keyValue == null) return null;
            foreach (var row in GetRows())
                if (Equals(GetKeyValue(row), keyValue) || string.Equals(Convert.ToString(GetKeyValue(row)), Convert.ToString(keyValue))) return row;
            return null;
        }

        public string GetDisplayValue(object row)
        {
            string member = displayMember;
            if (member == "" && columns.Count > 0) member = columns[0].FieldName;
            object v = GetMember(row, member);
            return v == null ? "" : v.ToString();
        }

        public object GetKeyValue(object row) { return GetMember(row, valueMember); }

        public override string GetDisplayText(object editValue)
        {
            if (editValue == null || editValue is DBNull) return NullText ?? "";
            var row = GetDataSourceRowByKeyValue(editValue);
            return row != null ? GetDisplayValue(row) : editValue.ToString();
        }

        /// <summary>Reads a (possibly dotted) member path from a row; an empty path gives the row.</summary>
        public static object GetMember(object row, string path)
        {
            if (row == null || string.IsNullOrEmpty(path)) return row;
            object cur = row;
            foreach (var part in path.Split('.'))
            {
                if (cur == null) return null;
                var pd = TypeDescriptor.GetProperties(cur).Find(part, true);
                if (pd != null) { cur = pd.GetValue(cur); continue; }
                var pi = cur.GetType().GetProperty(part, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                if (pi != null) { cur = pi.GetValue(cur, null); continue; }
                var fi = cur.GetType().GetField(part, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                if (fi != null) { cur = fi.GetValue(cur); continue; }
                return null;
            }
            return cur;
        }

        public override Control CreateEditor()
        {
            var e = new LookUpEdit();
            e.SetSharedProperties(this);
            return e;
        }
    }

    public class RepositoryItemCollection : Collection<RepositoryItem>
    {
        public void AddRange(RepositoryItem[] items) { foreach (var i in items) Add(i); }

        public RepositoryItem this[string name]
        {
            get { foreach (var i in this) if (i.Name == name) return i; return null; }
        }
    }

    /// <summary>A component that keeps repository items for several controls.</summary>
    public class PersistentRepository : Component, ISupportInitialize
    {
        public PersistentRepository() { }
        public PersistentRepository(IContainer container) { container?.Add(this); }
        public RepositoryItemCollection Items { get; } = new RepositoryItemCollection();
        public void BeginInit() { }
        public void EndInit() { }
    }
}
