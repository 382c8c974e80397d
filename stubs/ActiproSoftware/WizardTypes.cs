// Stand-in for ActiproSoftware.Wizard: the enums, event arguments and renderer the program's
// wizards (first-run setup, card loading, RAW conversion) set in their designers.
using System;
using System.ComponentModel;
using System.Drawing;
using ActiproSoftware.Drawing;

namespace ActiproSoftware.Wizard
{
    /// <summary>Which wizard button the form's Enter key presses.</summary>
    public enum WizardAcceptButtonDefault
    {
        None,
        Next,
        Finish,
        FinishButton = Finish
    }

    /// <summary>Which wizard button the form's Esc key presses.</summary>
    public enum WizardCancelButtonDefault
    {
        None,
        Cancel
    }

    /// <summary>Default lets the wizard decide (Next while a page follows, Finish on the last page).</summary>
    public enum WizardButtonEnabledDefault
    {
        Default,
        True,
        False
    }

    public class WizardPageCancelEventArgs : CancelEventArgs
    {
        private readonly WizardPage page;

        public WizardPageCancelEventArgs(WizardPage page)
        {
            this.page = page;
        }

        public WizardPage Page
        {
            get { return page; }
        }
    }

    public delegate void WizardPageCancelEventHandler(object sender, WizardPageCancelEventArgs e);

    /// <summary>Default fills and fonts for the pages that set none of their own.</summary>
    public abstract class WizardRenderer
    {
        public BackgroundFill WizardExteriorPageDefaultBackgroundFill { get; set; }
        public BackgroundFill WizardInteriorPageDefaultBackgroundFill { get; set; }
        public BackgroundFill WizardInteriorPageHeaderDefaultBackgroundFill { get; set; }
        public BackgroundFill WizardButtonContainerDefaultBackgroundFill { get; set; }
        public Font WizardPageCaptionFont { get; set; }
    }

    public class WindowsClassicWizardRenderer : WizardRenderer
    {
    }
}
