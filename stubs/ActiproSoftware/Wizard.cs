// Stand-in for ActiproSoftware.Wizard.Wizard: hosts the pages one at a time under a caption
// header (interior pages), with Help, Back, Next, Finish and Cancel buttons; Next raises the page's
// NextButtonClick (which may cancel the step or pick another page), Back returns along the pages
// shown, Finish and Cancel raise their events.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ActiproSoftware.Drawing;

namespace ActiproSoftware.Wizard
{
    public class WizardPageCollection
    {
        private readonly Wizard owner;
        private readonly List<WizardPage> pages = new List<WizardPage>();

        internal WizardPageCollection(Wizard owner)
        {
            this.owner = owner;
        }

        internal int Count
        {
            get { return pages.Count; }
        }

        internal WizardPage this[int index]
        {
            get { return pages[index]; }
        }

        internal int IndexOf(WizardPage page)
        {
            return pages.IndexOf(page);
        }

        public void AddRange(WizardPage[] newPages)
        {
            foreach (WizardPage page in newPages)
            {
                pages.Add(page);
                owner.PageAdded(page);
            }
        }
    }

    public class Wizard : UserControl, ISupportInitialize
    {
        private const int HeaderHeight = 60;
        private const int ButtonBarHeight = 39;

        private readonly WizardPageCollection pages;
        private readonly Stack<WizardPage> history = new Stack<WizardPage>();
        private readonly HeaderPanel header;
        private readonly ButtonBar buttonBar;
        private readonly Panel content;
        private readonly Button helpButton, backButton, nextButton, finishButton, cancelButton;
        private WizardPage selected;
        private WizardRenderer renderer = new WindowsClassicWizardRenderer();
        private WizardAcceptButtonDefault acceptButton = WizardAcceptButtonDefault.Next;
        private WizardCancelButtonDefault cancelDefault = WizardCancelButtonDefault.Cancel;

        public Wizard()
        {
            pages = new WizardPageCollection(this);
            content = new Panel { Dock = DockStyle.Fill };
            header = new HeaderPanel(this) { Dock = DockStyle.Top, Height = HeaderHeight, Visible = false };
            buttonBar = new ButtonBar(this) { Dock = DockStyle.Bottom, Height = ButtonBarHeight };
            helpButton = MakeButton("&Help", (s, e) => { if (selected != null) selected.RaiseHelpButtonClick(); });
            backButton = MakeButton("< &Back", (s, e) => GoBack());
            nextButton = MakeButton("&Next >", (s, e) => GoNext());
            finishButton = MakeButton("&Finish", (s, e) => DoFinish());
            cancelButton = MakeButton("Cancel", (s, e) => { if (CancelButtonClick != null) CancelButtonClick(this, EventArgs.Empty); });
            buttonBar.Controls.AddRange(new Control[] { helpButton, backButton, nextButton, finishButton, cancelButton });
            Controls.Add(content);
            Controls.Add(header);
            Controls.Add(buttonBar);
            LayoutButtons();
        }

        private Button MakeButton(string text, EventHandler click)
        {
            // A form's legacy auto-scaling may shrink the bar; the minimum keeps the captions readable.
            var b = new Button { Text = text, Width = 75, Height = 23, MinimumSize = new Size(0, 23), FlatStyle = FlatStyle.System, UseVisualStyleBackColor = false };
            b.Click += click;
            return b;
        }

        public WizardPageCollection Pages
        {
            get { return pages; }
        }

        public WizardRenderer Renderer
        {
            get { return renderer; }
            set { renderer = value ?? new WindowsClassicWizardRenderer(); Invalidate(true); }
        }

        /// <summary>The page shown; setting it moves there (Back returns to the page left).</summary>
        public WizardPage SelectedPage
        {
            get { return selected; }
            set { ShowPage(value, true); }
        }

        public event EventHandler FinishButtonClick;
        public event EventHandler CancelButtonClick;

        public string FinishButtonText
        {
            get { return finishButton.Text; }
            set { finishButton.Text = value; }
        }

        public FlatStyle ButtonFlatStyle
        {
            get { return nextButton.FlatStyle; }
            set { foreach (Button b in Buttons) b.FlatStyle = value; }
        }

        public Color HelpButtonBackColor { get { return helpButton.BackColor; } set { helpButton.BackColor = value; } }
        public Color BackButtonBackColor { get { return backButton.BackColor; } set { backButton.BackColor = value; } }
        public Color NextButtonBackColor { get { return nextButton.BackColor; } set { nextButton.BackColor = value; } }
        public Color FinishButtonBackColor { get { return finishButton.BackColor; } set { finishButton.BackColor = value; } }
        public Color CancelButtonBackColor { get { return cancelButton.BackColor; } set { cancelButton.BackColor = value; } }

        public int HelpButtonWidth { get { return helpButton.Width; } set { helpButton.Width = value; LayoutButtons(); } }
        public int BackButtonWidth { get { return backButton.Width; } set { backButton.Width = value; LayoutButtons(); } }
        public int NextButtonWidth { get { return nextButton.Width; } set { nextButton.Width = value; LayoutButtons(); } }
        public int FinishButtonWidth { get { return finishButton.Width; } set { finishButton.Width = value; LayoutButtons(); } }
        public int CancelButtonWidth { get { return cancelButton.Width; } set { cancelButton.Width = value; LayoutButtons(); } }

        public WizardAcceptButtonDefault FormAcceptButton
        {
            get { return acceptButton; }
            set { acceptButton = value; BindFormButtons(); }
        }

        public WizardCancelButtonDefault FormCancelButton
        {
            get { return cancelDefault; }
            set { cancelDefault = value; BindFormButtons(); }
        }

        private IEnumerable<Button> Buttons
        {
            get { return new[] { helpButton, backButton, nextButton, finishButton, cancelButton }; }
        }

        internal void PageAdded(WizardPage page)
        {
            page.Owner = this;
            page.Visible = false;
            content.Controls.Add(page);
            if (selected == null)
                ShowPage(page, false);
            else
                UpdateChrome();
        }

        internal void PageChanged(WizardPage page)
        {
            if (page == selected)
                UpdateChrome();
        }

        private void ShowPage(WizardPage page, bool remember)
        {
            if (page == null || page == selected)
                return;
            if (page.Owner != this)
                throw new ArgumentException("The page does not belong to this wizard.");
            WizardPage old = selected;
            if (remember && old != null)
                history.Push(old);
            selected = page;
            page.Visible = true;
            page.BringToFront();
            if (old != null)
                old.Visible = false;
            UpdateChrome();
            if (page.PageTitleBarText != "")
            {
                Form form = FindForm();
                if (form != null)
                    form.Text = page.PageTitleBarText;
            }
            // Moving the focus into the page raises its Enter event, as a page change does.
            if (!page.SelectNextControl(null, true, true, true, false))
                page.Focus();
        }

        private void GoNext()
        {
            WizardPage page = selected;
            if (page == null)
                return;
            var e = new WizardPageCancelEventArgs(page);
            page.RaiseNextButtonClick(e);
            if (e.Cancel || IsDisposed || selected != page)
            {
                UpdateChrome();
                return;
            }
            int i = pages.IndexOf(page);
            if (i + 1 < pages.Count)
                ShowPage(pages[i + 1], true);
        }

        private void GoBack()
        {
            while (history.Count > 0)
            {
                WizardPage page = history.Pop();
                if (pages.IndexOf(page) >= 0)
                {
                    ShowPage(page, false);
                    return;
                }
            }
        }

        private void DoFinish()
        {
            if (selected != null)
                selected.RaiseFinishButtonClick();
            // A page's handler that closed the form leaves nothing to tell.
            if (!IsDisposed && FinishButtonClick != null)
                FinishButtonClick(this, EventArgs.Empty);
        }

        private void UpdateChrome()
        {
            WizardPage page = selected;
            if (page == null)
                return;
            bool last = pages.IndexOf(page) == pages.Count - 1;
            header.Visible = page.IsInteriorPage;
            content.Padding = page.IsInteriorPage ? new Padding(16) : Padding.Empty;
            helpButton.Visible = page.HasHelp;
            backButton.Visible = page.BackButtonVisible;
            backButton.Enabled = history.Count > 0;
            nextButton.Visible = page.NextButtonVisible;
            nextButton.Enabled = page.NextButtonEnabled == WizardButtonEnabledDefault.True ||
                (page.NextButtonEnabled == WizardButtonEnabledDefault.Default && !last);
            finishButton.Visible = page.FinishButtonVisible;
            finishButton.Enabled = page.FinishButtonEnabled == WizardButtonEnabledDefault.True ||
                (page.FinishButtonEnabled == WizardButtonEnabledDefault.Default && last);
            cancelButton.Visible = page.CancelButtonVisible;
            LayoutButtons();
            header.Invalidate();
            buttonBar.Invalidate();
        }

        /// <summary>Help on the left; Back, Next, Finish and Cancel from the right edge leftwards.</summary>
        private void LayoutButtons()
        {
            if (buttonBar == null)
                return;
            int top = (ButtonBarHeight - 23) / 2;
            helpButton.Location = new Point(8, top);
            int x = buttonBar.ClientSize.Width - 8;
            WizardPage page = selected;
            foreach (Button b in new[] { cancelButton, finishButton, nextButton, backButton })
            {
                if (page != null && !(b == cancelButton ? page.CancelButtonVisible : b == finishButton ? page.FinishButtonVisible :
                                      b == nextButton ? page.NextButtonVisible : page.BackButtonVisible))
                    continue;
                x -= b.Width;
                b.Location = new Point(x, top);
                x -= b == nextButton ? 8 : 4;
            }
        }

        // The designer brackets its settings with these; the layout waits until they are all made.
        public void BeginInit() { SuspendLayout(); }
        public void EndInit() { ResumeLayout(); }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            BindFormButtons();
        }

        /// <summary>Hands the form's Enter and Esc keys to the chosen wizard buttons.</summary>
        private void BindFormButtons()
        {
            Form form = FindForm();
            if (form == null)
                return;
            if (acceptButton == WizardAcceptButtonDefault.Next)
                form.AcceptButton = nextButton;
            else if (acceptButton == WizardAcceptButtonDefault.Finish)
                form.AcceptButton = finishButton;
            if (cancelDefault == WizardCancelButtonDefault.Cancel)
            {
                form.CancelButton = cancelButton;
                // Esc and Cancel only raise CancelButtonClick; the program decides whether the form closes.
                cancelButton.DialogResult = DialogResult.None;
            }
        }

        /// <summary>The caption, description and image of the interior page shown.</summary>
        private class HeaderPanel : Panel
        {
            private readonly Wizard wizard;

            public HeaderPanel(Wizard wizard)
            {
                this.wizard = wizard;
                SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                WizardPage page = wizard.selected;
                if (page == null)
                    return;
                Graphics g = e.Graphics;
                BackgroundFill fill = page.InteriorPageHeaderBackgroundFill ?? wizard.renderer.WizardInteriorPageHeaderDefaultBackgroundFill;
                if (fill != null)
                    fill.Draw(g, ClientRectangle);
                else
                    g.Clear(SystemColors.Window);
                int right = ClientSize.Width - 8;
                Image image = page.InteriorPageHeaderImage;
                if (image != null)
                {
                    int h = Math.Min(image.Height, ClientSize.Height - 8);
                    int w = image.Height > 0 ? image.Width * h / image.Height : image.Width;
                    g.DrawImage(image, new Rectangle(right - w, (ClientSize.Height - h) / 2, w, h));
                    right -= w + 8;
                }
                Font captionFont = wizard.renderer.WizardPageCaptionFont;
                bool own = captionFont == null;
                if (own)
                    captionFont = new Font(Font, FontStyle.Bold);
                TextRenderer.DrawText(g, page.PageCaption, captionFont, new Rectangle(20, 10, right - 20, 18), SystemColors.WindowText, TextFormatFlags.EndEllipsis);
                TextRenderer.DrawText(g, page.PageDescription, Font, new Rectangle(36, 30, right - 36, ClientSize.Height - 32), SystemColors.WindowText, TextFormatFlags.WordBreak);
                if (own)
                    captionFont.Dispose();
                ControlPaint.DrawBorder3D(g, 0, ClientSize.Height - 2, ClientSize.Width, 2, Border3DStyle.Etched, Border3DSide.Top);
            }
        }

        /// <summary>The strip that holds the buttons.</summary>
        private class ButtonBar : Panel
        {
            private readonly Wizard wizard;

            public ButtonBar(Wizard wizard)
            {
                this.wizard = wizard;
                SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            }

            protected override void OnPaintBackground(PaintEventArgs e)
            {
                base.OnPaintBackground(e);
                WizardPage page = wizard.selected;
                BackgroundFill fill = page != null ? page.ButtonContainerBackgroundFill : null;
                if (fill == null)
                    fill = wizard.renderer.WizardButtonContainerDefaultBackgroundFill;
                if (fill != null)
                    fill.Draw(e.Graphics, ClientRectangle);
                ControlPaint.DrawBorder3D(e.Graphics, 0, 0, ClientSize.Width, 2, Border3DStyle.Etched, Border3DSide.Top);
            }

            protected override void OnLayout(LayoutEventArgs e)
            {
                base.OnLayout(e);
                wizard.LayoutButtons();
            }
        }
    }
}
