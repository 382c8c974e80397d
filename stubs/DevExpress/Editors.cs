// Stand-in for DevExpress.XtraEditors (DevExpress WinForms): editors built on the matching WinForms controls,
// holding EditValue and raising EditValueChanged, written from the calls in DigitalPro.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public enum SplitPanelVisibility { Both, Panel1, Panel2 }

    internal static class EditHelper
    {
        /// <summary>Copies a repository item's appearance onto its editor control.</summary>
        public static void ApplyAppearance(Control c, AppearanceObject a)
        {
            if (a.Options.UseBackColor && !a.BackColor.IsEmpty)
            {
                try { c.BackColor = a.BackColor; } catch (ArgumentException) { }
            }
            if (a.Options.UseForeColor && !a.ForeColor.IsEmpty) c.ForeColor = a.ForeColor;
            if (a.Options.UseFont && a.Font != null) c.Font = a.Font;
        }

        /// <summary>Disables a control for read-only/disabled settings and enables it again only if it did so.</summary>
        public static void ApplyEnabled(Control c, bool off, ref bool disabledByProperties)
        {
            if (off) { if (c.Enabled) { c.Enabled = false; disabledByProperties = true; } }
            else if (disabledByProperties) { c.Enabled = true; disabledByProperties = false; }
        }

        public static bool SameValue(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull;
            return a.Equals(b);
        }
    }

    /// <summary>Text box editor; EditValue follows the text.</summary>
    public class TextEdit : TextBox, IBaseEdit, ISupportInitialize
    {
        RepositoryItemTextEdit properties;
        object editValue;
        bool settingText;
        string toolTip = "";
        ToolTipController toolTipController;

        public TextEdit() { SetSharedProperties(CreateProperties()); }

        protected virtual RepositoryItemTextEdit CreateProperties() { return new RepositoryItemTextEdit(); }

        public RepositoryItemTextEdit Properties { get { return properties; } }
        RepositoryItem IBaseEdit.Properties { get { return properties; } }

        /// <summary>Makes this editor use the given (possibly shared) settings.</summary>
        internal void SetSharedProperties(RepositoryItemTextEdit p)
        {
            if (properties != null) properties.PropertiesChanged -= PropertiesChangedHandler;
            else RepositoryItem.Hook(this, new ForwardingItem(this));
            properties = p;
            properties.PropertiesChanged += PropertiesChangedHandler;
            ApplyProperties();
        }

        void PropertiesChangedHandler(object sender, EventArgs e) { ApplyProperties(); }

        protected virtual void ApplyProperties()
        {
            base.ReadOnly = properties.ReadOnly;
            if (properties.MaxLength > 0) MaxLength = properties.MaxLength;
            if (properties.BorderStyle == BorderStyles.NoBorder) BorderStyle = System.Windows.Forms.BorderStyle.None;
            if (properties.Appearance.Options.UseTextOptions)
                TextAlign = properties.Appearance.TextOptions.HAlignment == HorzAlignment.Center ? HorizontalAlignment.Center
                    : properties.Appearance.TextOptions.HAlignment == HorzAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Left;
            EditHelper.ApplyAppearance(this, properties.Appearance);
        }

        [Bindable(true)]
        public virtual object EditValue
        {
            get { return editValue; }
            set
            {
                if (EditHelper.SameValue(editValue, value) && Text == DisplayTextFor(value)) return;
                editValue = value;
                SetTextSilently(DisplayTextFor(value));
                OnEditValueChanged(EventArgs.Empty);
            }
        }

        protected virtual string DisplayTextFor(object value)
        {
            if (value == null || value is DBNull) return "";
            return properties.DisplayFormat.FormatType == FormatType.None ? value.ToString() : properties.GetDisplayText(value);
        }

        protected void SetTextSilently(string text)
        {
            settingText = true;
            try { base.Text = text; } finally { settingText = false; }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (settingText) return;
            editValue = base.Text;
            OnEditValueChanged(EventArgs.Empty);
        }

        public event EventHandler EditValueChanged;

        protected virtual void OnEditValueChanged(EventArgs e)
        {
            EditValueChanged?.Invoke(this, e);
            properties?.RaiseEditValueChanged(this, e);
        }

        public bool EditorContainsFocus { get { return ContainsFocus; } }
        public bool IsModified { get; set; }
        /// <summary>
        /// StyleController is only stored here and never read, so assigning one changes nothing; in
        /// DevExpress an editor takes its appearance and look-and-feel settings from the style
        /// controller assigned to it.
        /// </summary>
        public object StyleController { get; set; }
        /// <summary>
        /// ToolTipTitle and ToolTipIconType are kept but never passed on, so the tooltip shows the
        /// ToolTip text alone; DevExpress shows the title and icon as well.
        /// </summary>
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public string ToolTip { get { return toolTip; } set { toolTip = value ?? ""; UpdateToolTip(); } }
        public ToolTipController ToolTipController { get { return toolTipController; } set { toolTipController = value; UpdateToolTip(); } }

        /// <summary>
        /// With no ToolTipController set, this stub shows no tooltip at all, while DevExpress
        /// editors fall back to the default tooltip controller.
        /// </summary>
        void UpdateToolTip() { if (toolTipController != null && toolTip != "") toolTipController.SetToolTip(this, toolTip); }

        public virtual void BeginInit() { }
        public virtual void EndInit() { }

        /// <summary>Forwards the control's key events to the editor's current repository item.</summary>
        sealed class ForwardingItem : RepositoryItem
        {
            readonly TextEdit owner;
            public ForwardingItem(TextEdit owner) { this.owner = owner; }
            protected internal override void RaiseKeyDown(object sender, KeyEventArgs e) { owner.properties.RaiseKeyDown(sender, e); }
        }
    }

    public class MemoEdit : TextEdit
    {
        public MemoEdit()
        {
            Multiline = true;
            ScrollBars = ScrollBars.Vertical;
            AcceptsReturn = true;
            WordWrap = true;
        }

        protected override RepositoryItemTextEdit CreateProperties() { return new RepositoryItemMemoEdit(); }
        public new RepositoryItemMemoEdit Properties { get { return (RepositoryItemMemoEdit)base.Properties; } }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            if (base.Properties.Appearance.Options.UseTextOptions)
                WordWrap = base.Properties.Appearance.TextOptions.WordWrap != Utils.WordWrap.NoWrap;
        }
    }

    /// <summary>Text editor with buttons at its right side that raise ButtonClick.</summary>
    public class ButtonEdit : TextEdit
    {
        readonly Panel buttonPanel;

        public ButtonEdit()
        {
            buttonPanel = new Panel { Dock = DockStyle.Right, Size = new Size(0, 18), Cursor = Cursors.Default };
            Controls.Add(buttonPanel);
            RebuildButtons();
        }

        protected override RepositoryItemTextEdit CreateProperties() { return new RepositoryItemButtonEdit(); }
        public new RepositoryItemButtonEdit Properties { get { return (RepositoryItemButtonEdit)base.Properties; } }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            if (buttonPanel != null) RebuildButtons();
            if (base.Properties is RepositoryItemButtonEdit p && p.TextEditStyle == TextEditStyles.DisableTextEditor) base.ReadOnly = true;
        }

        public override Size GetPreferredSize(Size proposedSize)
        {
            return new Size(Math.Max(Width, 20), PreferredHeight);
        }

        bool showButtons = true;

        /// <summary>False when the buttons are shown by the container (a bar) instead.</summary>
        internal bool ShowButtons { get { return showButtons; } set { showButtons = value; RebuildButtons(); } }

        /// <summary>
        /// Combo-kind buttons are always left out, so a ButtonEdit given a drop-down arrow button
        /// shows no such button here; DevExpress draws it.
        /// </summary>
        protected virtual bool ShowButton(EditorButton b) { return showButtons && b.Visible && b.Kind != ButtonPredefines.Combo; }

        void RebuildButtons()
        {
            buttonPanel.Controls.Clear();
            int width = 0;
            var p = base.Properties as RepositoryItemButtonEdit;
            if (p == null) return;
            foreach (var b in p.Buttons)
            {
                if (!ShowButton(b)) continue;
                var eb = b;
                var btn = new Button { Text = b.DisplayText, Dock = DockStyle.Left, Enabled = b.Enabled, FlatStyle = FlatStyle.System, Image = b.Image, TabStop = false };
                btn.Width = b.Width > 0 ? b.Width : Math.Max(18, TextRenderer.MeasureText(btn.Text, Font).Width + 8);
                btn.Click += (s, e) => PerformButtonClick(eb);
                buttonPanel.Controls.Add(btn);
                btn.BringToFront();
                width += btn.Width;
            }
            buttonPanel.Width = width;
        }

        public void PerformButtonClick(EditorButton button)
        {
            Properties.RaiseButtonClick(this, new ButtonPressedEventArgs(button));
            OnButtonClick(button);
        }

        protected virtual void OnButtonClick(EditorButton button) { }

        public event ButtonPressedEventHandler ButtonClick
        {
            add { Properties.ButtonClick += value; }
            remove { Properties.ButtonClick -= value; }
        }
    }

    /// <summary>Shows a colour; a click opens the colour dialog when allowed.</summary>
    public class ColorEdit : ButtonEdit
    {
        public ColorEdit() { base.ReadOnly = true; }

        protected override RepositoryItemTextEdit CreateProperties() { return new RepositoryItemColorEdit(); }
        public new RepositoryItemColorEdit Properties { get { return (RepositoryItemColorEdit)base.Properties; } }

        public Color Color
        {
            get { return EditValue is Color c ? c : Color.Empty; }
            set { EditValue = value; }
        }

        protected override string DisplayTextFor(object value) { return base.Properties.GetDisplayText(value); }

        protected override void OnEditValueChanged(EventArgs e)
        {
            var c = Color;
            if (!c.IsEmpty) { BackColor = c; ForeColor = c.GetBrightness() < 0.5 ? Color.White : Color.Black; }
            base.OnEditValueChanged(e);
        }

        protected override void ApplyProperties() { base.ApplyProperties(); base.ReadOnly = true; }

        protected override void OnTextChanged(EventArgs e) { }

        /// <summary>
        /// When ShowColorDialog is set, a click opens the system ColorDialog at once, and when it
        /// is not set, there is no way to pick a colour; the DevExpress ColorEdit opens its own
        /// colour popup either way and offers the dialog from inside it.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (base.Properties.ReadOnly || !Properties.ShowColorDialog) return;
            using (var dlg = new ColorDialog { Color = Color, FullOpen = Properties.ShowCustomColors })
                if (dlg.ShowDialog(FindForm()) == DialogResult.OK) Color = dlg.Color;
        }
    }

    /// <summary>Holds an image as its EditValue.</summary>
    public class ImageEdit : ButtonEdit
    {
        public ImageEdit() { base.ReadOnly = true; }
        protected override RepositoryItemTextEdit CreateProperties() { return new RepositoryItemImageEdit(); }
        public new RepositoryItemImageEdit Properties { get { return (RepositoryItemImageEdit)base.Properties; } }
        public Image Image { get { return EditValue as Image; } set { EditValue = value; } }
        protected override string DisplayTextFor(object value) { return base.Properties.GetDisplayText(value); }
        protected override void OnTextChanged(EventArgs e) { }
    }

    /// <summary>Check box; with CheckStyle Radio and a RadioGroupIndex it behaves as one of a group of radio buttons.</summary>
    public class CheckEdit : CheckBox, IBaseEdit, ISupportInitialize
    {
        RepositoryItemCheckEdit properties;
        string toolTip = "";
        ToolTipController toolTipController;
        bool applying;

        public CheckEdit()
        {
            SetSharedProperties(new RepositoryItemCheckEdit());
        }

        public RepositoryItemCheckEdit Properties { get { return properties; } }
        RepositoryItem IBaseEdit.Properties { get { return properties; } }

        internal void SetSharedProperties(RepositoryItemCheckEdit p)
        {
            if (properties != null) properties.PropertiesChanged -= PropertiesChangedHandler;
            properties = p;
            properties.PropertiesChanged += PropertiesChangedHandler;
            ApplyProperties();
        }

        void PropertiesChangedHandler(object sender, EventArgs e) { ApplyProperties(); }

        void ApplyProperties()
        {
            applying = true;
            try
            {
                if (base.Text != properties.Caption) base.Text = properties.Caption;
                ThreeState = properties.AllowGrayed;
                AutoCheck = !properties.ReadOnly;
                if (!properties.Enabled) Enabled = false;
                EditHelper.ApplyAppearance(this, properties.Appearance);
                Invalidate();
            }
            finally { applying = false; }
        }

        public override string Text
        {
            get { return base.Text; }
            set
            {
                base.Text = value;
                if (!applying && properties != null && properties.Caption != value) properties.Caption = value;
            }
        }

        bool IsRadio { get { return properties.CheckStyle == CheckStyles.Radio; } }

        [Bindable(true)]
        public object EditValue
        {
            get
            {
                switch (CheckState)
                {
                    case CheckState.Checked: return properties.ValueChecked;
                    case CheckState.Unchecked: return properties.ValueUnchecked;
                    default: return properties.ValueGrayed;
                }
            }
            set
            {
                if (value == null || value is DBNull) CheckState = properties.AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
                else if (Equals(value, properties.ValueChecked) || (value is bool b && b)) CheckState = CheckState.Checked;
                else if (Equals(value, properties.ValueGrayed)) CheckState = CheckState.Indeterminate;
                else CheckState = CheckState.Unchecked;
            }
        }

        public event EventHandler EditValueChanged;

        protected override void OnCheckStateChanged(EventArgs e)
        {
            base.OnCheckStateChanged(e);
            EditValueChanged?.Invoke(this, e);
            properties.RaiseEditValueChanged(this, e);
        }

        protected override void OnCheckedChanged(EventArgs e)
        {
            if (Checked && IsRadio && Parent != null)
            {
                foreach (Control c in Parent.Controls)
                {
                    var other = c as CheckEdit;
                    if (other == null || other == this || !other.IsRadio) continue;
                    if (other.properties.RadioGroupIndex == properties.RadioGroupIndex && other.Checked) other.Checked = false;
                }
            }
            base.OnCheckedChanged(e);
        }

        protected override void OnClick(EventArgs e)
        {
            // a radio button that is already on stays on when clicked again
            if (IsRadio && Checked && AutoCheck) { AutoCheck = false; base.OnClick(e); AutoCheck = true; return; }
            base.OnClick(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!IsRadio) { base.OnPaint(e); return; }
            // draw as a radio button
            e.Graphics.Clear(BackColor.A < 255 && Parent != null ? Parent.BackColor : BackColor);
            int size = 13;
            int y = (ClientSize.Height - size) / 2;
            ControlPaint.DrawRadioButton(e.Graphics, new Rectangle(0, y, size, size),
                (Checked ? ButtonState.Checked : ButtonState.Normal) | (Enabled ? 0 : ButtonState.Inactive));
            var textRect = new Rectangle(size + 4, 0, Math.Max(0, ClientSize.Width - size - 4), ClientSize.Height);
            TextRenderer.DrawText(e.Graphics, Text, Font, textRect, Enabled ? ForeColor : SystemColors.GrayText,
                TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.WordBreak | TextFormatFlags.EndEllipsis);
        }

        public object StyleController { get; set; }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public string ToolTip { get { return toolTip; } set { toolTip = value ?? ""; UpdateToolTip(); } }
        public ToolTipController ToolTipController { get { return toolTipController; } set { toolTipController = value; UpdateToolTip(); } }

        void UpdateToolTip() { if (toolTipController != null && toolTip != "") toolTipController.SetToolTip(this, toolTip); }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Drop-down list of Properties.Items; EditValue is the chosen item or the typed text.</summary>
    public class ComboBoxEdit : ComboBox, IBaseEdit, ISupportInitialize
    {
        bool disabledByProperties;
        RepositoryItemComboBox properties;
        object editValue;
        bool syncing;

        public ComboBoxEdit() { SetSharedProperties(new RepositoryItemComboBox()); }

        public RepositoryItemComboBox Properties { get { return properties; } }
        RepositoryItem IBaseEdit.Properties { get { return properties; } }

        internal void SetSharedProperties(RepositoryItemComboBox p)
        {
            if (properties != null) properties.PropertiesChanged -= PropertiesChangedHandler;
            properties = p;
            properties.PropertiesChanged += PropertiesChangedHandler;
            RepositoryItem.Hook(this, p);
            ApplyProperties();
        }

        void PropertiesChangedHandler(object sender, EventArgs e) { ApplyProperties(); }

        void ApplyProperties()
        {
            syncing = true;
            try
            {
                object current = editValue;
                Items.Clear();
                foreach (var i in properties.Items) Items.Add(i);
                DropDownStyle = properties.TextEditStyle == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
                if (properties.DropDownRows > 0) MaxDropDownItems = Math.Max(1, properties.DropDownRows);
                // A read-only setting disables the whole control here, the same as a disabled one;
                // a read-only DevExpress editor stays enabled and focusable and only refuses
                // edits.
                EditHelper.ApplyEnabled(this, !properties.Enabled || properties.ReadOnly, ref disabledByProperties);
                EditHelper.ApplyAppearance(this, properties.Appearance);
                ShowValue(current);
            }
            finally { syncing = false; }
        }

        void ShowValue(object value)
        {
            int idx = value == null ? -1 : Items.IndexOf(value);
            if (idx < 0 && value != null)
                for (int i = 0; i < Items.Count; i++) if (Equals(Convert.ToString(Items[i]), Convert.ToString(value))) { idx = i; break; }
            if (idx >= 0) SelectedIndex = idx;
            else { SelectedIndex = -1; if (DropDownStyle != ComboBoxStyle.DropDownList) Text = value == null ? "" : value.ToString(); }
        }

        [Bindable(true)]
        public object EditValue
        {
            get { return editValue; }
            set
            {
                if (EditHelper.SameValue(editValue, value)) return;
                editValue = value;
                syncing = true;
                try { ShowValue(value); } finally { syncing = false; }
                OnEditValueChanged(EventArgs.Empty);
            }
        }

        public event EventHandler EditValueChanged;

        protected virtual void OnEditValueChanged(EventArgs e)
        {
            EditValueChanged?.Invoke(this, e);
            properties.RaiseEditValueChanged(this, e);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (syncing || SelectedIndex < 0) return;
            editValue = SelectedItem;
            OnEditValueChanged(e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (syncing || SelectedIndex >= 0 || DropDownStyle == ComboBoxStyle.DropDownList) return;
            editValue = Text;
            OnEditValueChanged(e);
        }

        public object StyleController { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Lookup editor over Properties.DataSource: shows DisplayMember, EditValue is ValueMember.
    /// Text that matches no row raises ProcessNewValue when the user confirms it.</summary>
    public class LookUpEdit : ComboBox, IBaseEdit, ISupportInitialize
    {
        bool disabledByProperties;
        RepositoryItemLookUpEdit properties;
        object editValue;
        bool syncing;

        sealed class Entry
        {
            public object Row; public string Display;
            public override string ToString() { return Display; }
        }

        public LookUpEdit() { SetSharedProperties(new RepositoryItemLookUpEdit()); }

        public RepositoryItemLookUpEdit Properties { get { return properties; } }
        RepositoryItem IBaseEdit.Properties { get { return properties; } }

        internal void SetSharedProperties(RepositoryItemLookUpEdit p)
        {
            if (properties != null) properties.PropertiesChanged -= PropertiesChangedHandler;
            properties = p;
            properties.PropertiesChanged += PropertiesChangedHandler;
            RepositoryItem.Hook(this, p);
            RefreshList();
        }

        void PropertiesChangedHandler(object sender, EventArgs e) { RefreshList(); }

        /// <summary>Reloads the rows from the data source and shows the current value again.</summary>
        void RefreshList()
        {
            syncing = true;
            try
            {
                string typed = SelectedIndex < 0 ? Text : null;
                BeginUpdate();
                Items.Clear();
                foreach (var row in properties.GetRows()) Items.Add(new Entry { Row = row, Display = properties.GetDisplayValue(row) });
                EndUpdate();
                DropDownStyle = properties.TextEditStyle == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
                if (DropDownStyle == ComboBoxStyle.DropDown && AutoCompleteMode == AutoCompleteMode.None)
                {
                    AutoCompleteSource = AutoCompleteSource.ListItems;
                    AutoCompleteMode = AutoCompleteMode.Append;
                }
                if (properties.PopupWidth > 0) DropDownWidth = Math.Max(Width, properties.PopupWidth);
                if (properties.DropDownRows > 0) MaxDropDownItems = Math.Max(1, properties.DropDownRows);
                EditHelper.ApplyEnabled(this, !properties.Enabled, ref disabledByProperties);
                EditHelper.ApplyAppearance(this, properties.Appearance);
                ShowValue(editValue, typed);
            }
            finally { syncing = false; }
        }

        int IndexOfKey(object key)
        {
            if (key == null) return -1;
            for (int i = 0; i < Items.Count; i++)
            {
                object k = properties.GetKeyValue(((Entry)Items[i]).Row);
                if (Equals(k, key) || (k != null && string.Equals(k.ToString(), key.ToString()))) return i;
            }
            return -1;
        }

        int IndexOfDisplay(string text)
        {
            for (int i = 0; i < Items.Count; i++)
                if (string.Equals(((Entry)Items[i]).Display, text, StringComparison.CurrentCultureIgnoreCase)) return i;
            return -1;
        }

        int IndexOfPrefix(string text)
        {
            for (int i = 0; i < Items.Count; i++)
                if (((Entry)Items[i]).Display.StartsWith(text, StringComparison.CurrentCultureIgnoreCase)) return i;
            return -1;
        }

        void ShowValue(object value, string typed)
        {
            int idx = IndexOfKey(value);
            if (idx >= 0) { SelectedIndex = idx; return; }
            SelectedIndex = -1;
            if (DropDownStyle == ComboBoxStyle.DropDownList) return;
            Text = typed ?? (value == null ? "" : value.ToString());
        }

        [Bindable(true)]
        public object EditValue
        {
            get { return editValue; }
            set
            {
                if (EditHelper.SameValue(editValue, value)) return;
                editValue = value;
                syncing = true;
                try { ShowValue(value, null); } finally { syncing = false; }
                OnEditValueChanged(EventArgs.Empty);
            }
        }

        public event EventHandler EditValueChanged;

        public event ProcessNewValueEventHandler ProcessNewValue
        {
            add { properties.ProcessNewValue += value; }
            remove { properties.ProcessNewValue -= value; }
        }

        protected virtual void OnEditValueChanged(EventArgs e)
        {
            EditValueChanged?.Invoke(this, e);
            properties.RaiseEditValueChanged(this, e);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (syncing || SelectedIndex < 0) return;
            object key = properties.GetKeyValue(((Entry)SelectedItem).Row);
            if (EditHelper.SameValue(editValue, key)) return;
            editValue = key;
            OnEditValueChanged(e);
        }

        /// <summary>Takes the typed text: selects its row, or offers it through ProcessNewValue.</summary>
        internal bool AcceptText()
        {
            if (syncing || DropDownStyle == ComboBoxStyle.DropDownList || !userTyped) return true;
            userTyped = false;
            string text = Text;
            if (SelectedIndex >= 0 && ((Entry)SelectedItem).Display == text) return true;
            if (string.IsNullOrEmpty(text) || text == properties.NullText)
            {
                if (editValue != null) { editValue = null; OnEditValueChanged(EventArgs.Empty); }
                return true;
            }
            int idx = IndexOfDisplay(text);
            if (idx < 0)
            {
                var args = new ProcessNewValueEventArgs(text);
                properties.RaiseProcessNewValue(this, args);
                if (args.Handled)
                {
                    RefreshList();
                    idx = IndexOfDisplay(Convert.ToString(args.DisplayValue));
                    if (idx < 0) return true;
                }
                else
                {
                    // like auto-completion: the first row whose text starts with what was typed
                    idx = IndexOfPrefix(text);
                    if (idx < 0) return false;
                }
            }
            SelectedIndex = idx;
            return true;
        }

        bool userTyped;

        protected override void OnKeyPress(KeyPressEventArgs e) { base.OnKeyPress(e); userTyped = true; }
        protected override void OnTextUpdate(EventArgs e) { base.OnTextUpdate(e); userTyped = true; }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Enter && !e.Handled) { AcceptText(); e.Handled = true; }
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            base.OnValidating(e);
            AcceptText();
        }

        public object StyleController { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Date picker; EditValue is a DateTime or null (shown blank).</summary>
    public class DateEdit : DateTimePicker, IBaseEdit, ISupportInitialize
    {
        bool disabledByProperties;
        RepositoryItemDateEdit properties;
        object editValue;
        bool syncing;

        public DateEdit()
        {
            SetSharedProperties(new RepositoryItemDateEdit());
        }

        public RepositoryItemDateEdit Properties { get { return properties; } }
        RepositoryItem IBaseEdit.Properties { get { return properties; } }

        internal void SetSharedProperties(RepositoryItemDateEdit p)
        {
            if (properties != null) properties.PropertiesChanged -= PropertiesChangedHandler;
            properties = p;
            properties.PropertiesChanged += PropertiesChangedHandler;
            RepositoryItem.Hook(this, p);
            ApplyFormat();
        }

        void PropertiesChangedHandler(object sender, EventArgs e) { ApplyFormat(); }

        void ApplyFormat()
        {
            // As in ComboBoxEdit, ReadOnly disables the picker outright, whereas a read-only
            // DevExpress DateEdit stays enabled.
            EditHelper.ApplyEnabled(this, !properties.Enabled || properties.ReadOnly, ref disabledByProperties);
            if (editValue == null) { Format = DateTimePickerFormat.Custom; CustomFormat = " "; return; }
            string f = properties.DisplayFormat.FormatString;
            if (string.IsNullOrEmpty(f) || f == "d") Format = DateTimePickerFormat.Short;
            else if (f == "D") Format = DateTimePickerFormat.Long;
            else if (f == "t" || f == "T") Format = DateTimePickerFormat.Time;
            else
            {
                Format = DateTimePickerFormat.Custom;
                var dtf = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat;
                if (f == "g") CustomFormat = dtf.ShortDatePattern + " " + dtf.ShortTimePattern;
                else if (f == "G") CustomFormat = dtf.ShortDatePattern + " " + dtf.LongTimePattern;
                else if (f == "f") CustomFormat = dtf.LongDatePattern + " " + dtf.ShortTimePattern;
                else if (f.Length == 1) CustomFormat = dtf.ShortDatePattern;
                else CustomFormat = f;
            }
        }

        [Bindable(true)]
        public object EditValue
        {
            get { return editValue; }
            set
            {
                if (value is DBNull) value = null;
                if (value != null && !(value is DateTime))
                {
                    DateTime parsed;
                    value = DateTime.TryParse(value.ToString(), out parsed) ? (object)parsed : null;
                }
                if (EditHelper.SameValue(editValue, value)) return;
                editValue = value;
                syncing = true;
                try
                {
                    if (value is DateTime d)
                    {
                        if (d < MinDate) d = MinDate;
                        if (d > MaxDate) d = MaxDate;
                        Value = d;
                    }
                    ApplyFormat();
                }
                finally { syncing = false; }
                OnEditValueChanged(EventArgs.Empty);
            }
        }

        public DateTime DateTime
        {
            get { return editValue is DateTime d ? d : DateTime.MinValue; }
            set { EditValue = value; }
        }

        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            if (syncing) return;
            bool wasNull = editValue == null;
            editValue = Value;
            if (wasNull) ApplyFormat();
            OnEditValueChanged(e);
        }

        public event EventHandler EditValueChanged;

        protected virtual void OnEditValueChanged(EventArgs e)
        {
            EditValueChanged?.Invoke(this, e);
            properties.RaiseEditValueChanged(this, e);
        }

        public object StyleController { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Numeric spinner; EditValue is the decimal value.</summary>
    public class SpinEdit : NumericUpDown, IBaseEdit
    {
        RepositoryItemSpinEdit properties;

        public SpinEdit() { SetSharedProperties(new RepositoryItemSpinEdit()); }

        public RepositoryItemSpinEdit Properties { get { return properties; } }
        RepositoryItem IBaseEdit.Properties { get { return properties; } }

        internal void SetSharedProperties(RepositoryItemSpinEdit p)
        {
            if (properties != null) properties.PropertiesChanged -= PropertiesChangedHandler;
            properties = p;
            properties.PropertiesChanged += PropertiesChangedHandler;
            RepositoryItem.Hook(this, p);
            ApplyProperties();
        }

        void PropertiesChangedHandler(object sender, EventArgs e) { ApplyProperties(); }

        void ApplyProperties()
        {
            decimal min = properties.MinValue, max = properties.MaxValue;
            // When both limits are zero, DevExpress sets no range at all; this stub clamps to
            // minus and plus one billion instead, so larger values set through EditValue are cut
            // to those bounds.
            if (min == 0 && max == 0) { min = -1000000000m; max = 1000000000m; }
            if (max < min) max = min;
            Minimum = min;
            Maximum = max;
            ReadOnly = properties.ReadOnly;
        }

        [Bindable(true)]
        public object EditValue
        {
            get { return Value; }
            set
            {
                decimal d = 0;
                if (value != null && !(value is DBNull)) d = Convert.ToDecimal(value);
                if (d < Minimum) d = Minimum;
                if (d > Maximum) d = Maximum;
                Value = d;
            }
        }

        public event EventHandler EditValueChanged;

        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            EditValueChanged?.Invoke(this, e);
            properties?.RaiseEditValueChanged(this, e);
        }
    }

    /// <summary>Progress bar; EditValue (or Position) is the value.</summary>
    public class ProgressBarControl : ProgressBar, IBaseEdit, ISupportInitialize
    {
        readonly RepositoryItemProgressBar properties = new RepositoryItemProgressBar();

        public ProgressBarControl()
        {
            properties.PropertiesChanged += (s, e) =>
            {
                Minimum = properties.Minimum;
                Maximum = Math.Max(properties.Minimum, properties.Maximum);
                Step = properties.Step;
                EditHelper.ApplyAppearance(this, properties.Appearance);
            };
        }

        public RepositoryItemProgressBar Properties { get { return properties; } }
        RepositoryItem IBaseEdit.Properties { get { return properties; } }

        [Bindable(true)]
        public object EditValue
        {
            get { return Value; }
            set { Position = value == null || value is DBNull ? Minimum : Convert.ToInt32(value); }
        }

        public int Position
        {
            get { return Value; }
            set
            {
                int v = Math.Max(Minimum, Math.Min(Maximum, value));
                if (v == Value) return;
                Value = v;
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler EditValueChanged;

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class SimpleButton : Button
    {
        readonly AppearanceObject appearance = new AppearanceObject();

        public SimpleButton() { appearance.Changed += (s, e) => appearance.ApplyTo(this); }

        public AppearanceObject Appearance { get { return appearance; } }
        public object StyleController { get; set; }
        public BorderStyles ButtonStyle { get; set; }
        public ToolTipController ToolTipController { get; set; }
        /// <summary>
        /// ToolTip, ToolTipController and ButtonStyle are only stored, so the button shows no
        /// tooltip and keeps its standard style; DevExpress shows the tooltip and applies the
        /// button style.
        /// </summary>
        public string ToolTip { get; set; }

        // Mono's button leaves out a caption whose line does not fit inside its 4-pixel margins,
        // so the low (21-24 px) buttons of the forms showed blank; such a caption is drawn here.
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Text.Length == 0 || Image != null) return;
            var inner = Rectangle.Inflate(ClientRectangle, -4, -4);
            int chars, lines;
            using (var fmt = new StringFormat(StringFormatFlags.LineLimit))
                e.Graphics.MeasureString(Text, Font, inner.Size, fmt, out chars, out lines);
            if (lines == 0)
                TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, Enabled ? ForeColor : SystemColors.GrayText,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
        }
    }

    public class LabelControl : Label
    {
        readonly AppearanceObject appearance = new AppearanceObject();

        public LabelControl()
        {
            appearance.Changed += (s, e) =>
            {
                appearance.ApplyTo(this);
                if (appearance.Options.UseTextOptions) TextAlign = TextOptions.ToContentAlignment(appearance.TextOptions.HAlignment);
            };
        }

        public AppearanceObject Appearance { get { return appearance; } }
        public object StyleController { get; set; }
    }

    public class GroupControl : GroupBox, ISupportInitialize
    {
        readonly AppearanceObject appearance = new AppearanceObject();
        readonly AppearanceObject appearanceCaption = new AppearanceObject();

        public GroupControl() { appearance.Changed += (s, e) => appearance.ApplyTo(this); }

        public AppearanceObject Appearance { get { return appearance; } }
        public AppearanceObject AppearanceCaption { get { return appearanceCaption; } }
        /// <summary>
        /// ShowCaption and AppearanceCaption are only stored: the GroupBox always draws its Text as
        /// the caption, unlike DevExpress, where a false ShowCaption hides the caption bar.
        /// </summary>
        public bool ShowCaption { get; set; } = true;
        public BorderStyles BorderStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class PanelControl : Panel, ISupportInitialize
    {
        readonly AppearanceObject appearance = new AppearanceObject();
        BorderStyles borderStyle;

        public PanelControl() { appearance.Changed += (s, e) => appearance.ApplyTo(this); }

        public AppearanceObject Appearance { get { return appearance; } }

        public new BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ListBoxControl : ListBox, ISupportInitialize
    {
        readonly AppearanceObject appearance = new AppearanceObject();
        public ListBoxControl() { appearance.Changed += (s, e) => appearance.ApplyTo(this); }
        public AppearanceObject Appearance { get { return appearance; } }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Checked list whose items can also be disabled.</summary>
    public class CheckedListBoxControl : CheckedListBox, ISupportInitialize
    {
        readonly CheckedListBoxItemCollection items;

        public CheckedListBoxControl()
        {
            items = new CheckedListBoxItemCollection(this);
            CheckOnClick = true;
        }

        public new CheckedListBoxItemCollection Items { get { return items; } }

        protected override void OnItemCheck(ItemCheckEventArgs ice)
        {
            var item = ice.Index >= 0 && ice.Index < base.Items.Count ? base.Items[ice.Index] as CheckedListBoxItem : null;
            if (item != null)
            {
                if (!item.Enabled) { ice.NewValue = ice.CurrentValue; return; }
                item.CheckState = ice.NewValue;
            }
            base.OnItemCheck(ice);
        }

        public void BeginInit() { }
        public void EndInit() { }

        public class CheckedListBoxItemCollection : IEnumerable
        {
            readonly CheckedListBoxControl owner;
            internal CheckedListBoxItemCollection(CheckedListBoxControl owner) { this.owner = owner; }

            ObjectCollection Inner { get { return ((CheckedListBox)owner).Items; } }

            public int Count { get { return Inner.Count; } }
            public CheckedListBoxItem this[int index] { get { return (CheckedListBoxItem)Inner[index]; } }

            public int Add(object value) { return Add(value, CheckState.Unchecked, true); }
            public int Add(object value, bool isChecked) { return Add(value, isChecked ? CheckState.Checked : CheckState.Unchecked, true); }
            public int Add(object value, CheckState state) { return Add(value, state, true); }

            public int Add(object value, CheckState state, bool enabled)
            {
                var item = value as CheckedListBoxItem ?? new CheckedListBoxItem(value);
                item.CheckState = state;
                item.Enabled = enabled;
                return Inner.Add(item, state);
            }

            public void AddRange(object[] values) { foreach (var v in values) Add(v); }
            public void Clear() { Inner.Clear(); }
            public void RemoveAt(int index) { Inner.RemoveAt(index); }
            public IEnumerator GetEnumerator() { return Inner.GetEnumerator(); }
        }
    }

    public class XtraForm : Form
    {
        readonly AppearanceObject appearance = new AppearanceObject();

        public XtraForm() { appearance.Changed += (s, e) => appearance.ApplyTo(this); }

        public AppearanceObject Appearance { get { return appearance; } }
        /// <summary>
        /// LookAndFeel and AllowFormSkin are kept but never applied, so the form keeps the standard
        /// window frame; the DevExpress form uses them to draw a skinned title bar and border.
        /// </summary>
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool AllowFormSkin { get; set; } = true;
    }

    public class XtraUserControl : UserControl
    {
        readonly AppearanceObject appearance = new AppearanceObject();

        public XtraUserControl() { appearance.Changed += (s, e) => appearance.ApplyTo(this); }

        public AppearanceObject Appearance { get { return appearance; } }
        /// <summary>
        /// LookAndFeel is created but never applied to the control, unlike DevExpress, which paints
        /// the control with the chosen skin.
        /// </summary>
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }

    /// <summary>Message box; shows the standard dialog and returns the user's answer.</summary>
    public static class XtraMessageBox
    {
        /// <summary>
        /// Every overload hands off to the standard WinForms MessageBox, with a null text or
        /// caption turned into an empty string, so the box is not skinned; DevExpress shows its own
        /// message form drawn in the current skin.
        /// </summary>
        public static DialogResult Show(string text) { return MessageBox.Show(text ?? ""); }
        public static DialogResult Show(string text, string caption) { return MessageBox.Show(text ?? "", caption ?? ""); }
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) { return MessageBox.Show(text ?? "", caption ?? "", buttons); }
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) { return MessageBox.Show(text ?? "", caption ?? "", buttons, icon); }
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) { return MessageBox.Show(text ?? "", caption ?? "", buttons, icon, defaultButton); }
        public static DialogResult Show(IWin32Window owner, string text) { return MessageBox.Show(owner, text ?? ""); }
        public static DialogResult Show(IWin32Window owner, string text, string caption) { return MessageBox.Show(owner, text ?? "", caption ?? ""); }
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) { return MessageBox.Show(owner, text ?? "", caption ?? "", buttons); }
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) { return MessageBox.Show(owner, text ?? "", caption ?? "", buttons, icon); }
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) { return MessageBox.Show(owner, text ?? "", caption ?? "", buttons, icon, defaultButton); }
    }
}
