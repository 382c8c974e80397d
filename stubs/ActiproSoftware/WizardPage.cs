// Stand-in for ActiproSoftware.Wizard's pages: a panel with a caption and description for the
// wizard's header, its own fills, which buttons show, and the Next, Finish and Help events.
using System;
using System.Drawing;
using System.Windows.Forms;
using ActiproSoftware.Drawing;

namespace ActiproSoftware.Wizard
{
    public class WizardPage : Panel
    {
        internal const int WatermarkWidth = 164;

        private string caption = "";
        private string description = "";
        private bool interior = true;
        private bool backVisible = true, nextVisible = true, finishVisible = true, cancelVisible = true;
        private WizardButtonEnabledDefault nextEnabled, finishEnabled;
        private Image watermarkImage;
        private BackgroundFill backgroundFill, watermarkFill;

        public WizardPage()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
        }

        internal Wizard Owner { get; set; }

        /// <summary>The wizard this page belongs to.</summary>
        public Wizard Wizard
        {
            get { return Owner; }
        }

        public string PageCaption
        {
            get { return caption; }
            set { caption = value ?? ""; Changed(); }
        }

        public string PageDescription
        {
            get { return description; }
            set { description = value ?? ""; Changed(); }
        }

        /// <summary>The text the form's title bar shows while this page is up (empty keeps it).</summary>
        public string PageTitleBarText { get; set; } = "";

        /// <summary>Interior pages sit under the caption header; exterior (welcome) pages fill the wizard.</summary>
        public bool IsInteriorPage
        {
            get { return interior; }
            set { interior = value; Changed(); }
        }

        public Image InteriorPageHeaderImage { get; set; }

        public Image WatermarkImage
        {
            get { return watermarkImage; }
            set { watermarkImage = value; Invalidate(); }
        }

        public BackgroundFill BackgroundFill
        {
            get { return backgroundFill; }
            set { backgroundFill = value; Invalidate(); }
        }

        public BackgroundFill WatermarkBackgroundFill
        {
            get { return watermarkFill; }
            set { watermarkFill = value; Invalidate(); }
        }

        public BackgroundFill InteriorPageHeaderBackgroundFill { get; set; }

        public BackgroundFill ButtonContainerBackgroundFill { get; set; }

        public bool BackButtonVisible
        {
            get { return backVisible; }
            set { backVisible = value; Changed(); }
        }

        public bool NextButtonVisible
        {
            get { return nextVisible; }
            set { nextVisible = value; Changed(); }
        }

        public bool FinishButtonVisible
        {
            get { return finishVisible; }
            set { finishVisible = value; Changed(); }
        }

        public bool CancelButtonVisible
        {
            get { return cancelVisible; }
            set { cancelVisible = value; Changed(); }
        }

        public WizardButtonEnabledDefault NextButtonEnabled
        {
            get { return nextEnabled; }
            set { nextEnabled = value; Changed(); }
        }

        public WizardButtonEnabledDefault FinishButtonEnabled
        {
            get { return finishEnabled; }
            set { finishEnabled = value; Changed(); }
        }

        public event WizardPageCancelEventHandler NextButtonClick;
        public event EventHandler FinishButtonClick;
        public event EventHandler HelpButtonClick;

        internal bool HasHelp
        {
            get { return HelpButtonClick != null; }
        }

        internal void RaiseNextButtonClick(WizardPageCancelEventArgs e)
        {
            if (NextButtonClick != null) NextButtonClick(this, e);
        }

        internal void RaiseFinishButtonClick()
        {
            if (FinishButtonClick != null) FinishButtonClick(this, EventArgs.Empty);
        }

        internal void RaiseHelpButtonClick()
        {
            if (HelpButtonClick != null) HelpButtonClick(this, EventArgs.Empty);
        }

        private void Changed()
        {
            if (Owner != null)
                Owner.PageChanged(this);
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            BackgroundFill fill = backgroundFill;
            if (fill == null && Owner != null && Owner.Renderer != null)
                fill = interior ? Owner.Renderer.WizardInteriorPageDefaultBackgroundFill : Owner.Renderer.WizardExteriorPageDefaultBackgroundFill;
            if (fill != null)
                fill.Draw(e.Graphics, ClientRectangle);
            if (!interior)
            {
                var band = new Rectangle(0, 0, WatermarkWidth, ClientSize.Height);
                if (watermarkFill != null)
                    watermarkFill.Draw(e.Graphics, band);
                if (watermarkImage != null)
                    e.Graphics.DrawImage(watermarkImage, new Rectangle(Point.Empty, FitInto(watermarkImage.Size, band.Size)));
            }
        }

        private static Size FitInto(Size image, Size box)
        {
            if (image.Width <= box.Width && image.Height <= box.Height)
                return image;
            double f = Math.Min((double)box.Width / image.Width, (double)box.Height / image.Height);
            return new Size((int)(image.Width * f), (int)(image.Height * f));
        }
    }

    /// <summary>An exterior page: no header, a watermark band on the left.</summary>
    public class WizardWelcomePage : WizardPage
    {
        public WizardWelcomePage()
        {
            IsInteriorPage = false;
        }
    }
}
