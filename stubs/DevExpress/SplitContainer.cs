// Stand-in for DevExpress.XtraEditors.SplitContainerControl (DevExpress WinForms): two panels with a draggable
// splitter; PanelVisibility shows one or both. Written from the calls in DigitalPro.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    /// <summary>One side of a SplitContainerControl; can show its Text as a caption.</summary>
    [ToolboxItem(false)]
    public class SplitGroupPanel : Panel
    {
        const int CaptionHeight = 18;
        bool showCaption;

        public int MinSize { get; set; } = 10;

        public bool ShowCaption
        {
            get { return showCaption; }
            set { showCaption = value; Padding = new Padding(0, value ? CaptionHeight : 0, 0, 0); Invalidate(); }
        }

        public override string Text { get { return base.Text; } set { base.Text = value; Invalidate(); } }

        /// <summary>
        /// The caption is drawn in the system ActiveCaption colours, not in the colours of a skin.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!showCaption) return;
            var r = new Rectangle(0, 0, Width, CaptionHeight);
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, r);
            TextRenderer.DrawText(e.Graphics, Text, Font, r, SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
        }
    }

    public class SplitContainerControl : Control, ISupportInitialize
    {
        const int SplitterWidth = 5;
        readonly SplitGroupPanel panel1 = new SplitGroupPanel();
        readonly SplitGroupPanel panel2 = new SplitGroupPanel();
        SplitPanelVisibility panelVisibility;
        int splitterPosition = 100;
        bool horizontal = true, dragging;

        public SplitContainerControl()
        {
            Controls.Add(panel1);
            Controls.Add(panel2);
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public SplitGroupPanel Panel1 { get { return panel1; } }
        public SplitGroupPanel Panel2 { get { return panel2; } }

        /// <summary>True: panels side by side; false: one above the other.</summary>
        public bool Horizontal { get { return horizontal; } set { horizontal = value; PerformLayout(); } }

        public SplitPanelVisibility PanelVisibility
        {
            get { return panelVisibility; }
            set { panelVisibility = value; PerformLayout(); Invalidate(); }
        }

        public int SplitterPosition
        {
            get { return splitterPosition; }
            set { splitterPosition = Math.Max(0, value); PerformLayout(); Invalidate(); }
        }

        int Extent { get { return horizontal ? ClientSize.Width : ClientSize.Height; } }

        int ClampedPosition()
        {
            int max = Extent - SplitterWidth - panel2.MinSize;
            int pos = Math.Min(splitterPosition, max);
            return Math.Max(Math.Min(panel1.MinSize, Math.Max(0, max)), pos);
        }

        Rectangle SplitterBounds()
        {
            int p = ClampedPosition();
            return horizontal ? new Rectangle(p, 0, SplitterWidth, ClientSize.Height) : new Rectangle(0, p, ClientSize.Width, SplitterWidth);
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            var all = ClientRectangle;
            switch (panelVisibility)
            {
                case SplitPanelVisibility.Panel1:
                    panel2.Visible = false; panel1.Visible = true; panel1.Bounds = all; return;
                case SplitPanelVisibility.Panel2:
                    panel1.Visible = false; panel2.Visible = true; panel2.Bounds = all; return;
            }
            panel1.Visible = panel2.Visible = true;
            int p = ClampedPosition();
            if (horizontal)
            {
                panel1.Bounds = new Rectangle(0, 0, p, all.Height);
                panel2.Bounds = new Rectangle(p + SplitterWidth, 0, Math.Max(0, all.Width - p - SplitterWidth), all.Height);
            }
            else
            {
                panel1.Bounds = new Rectangle(0, 0, all.Width, p);
                panel2.Bounds = new Rectangle(0, p + SplitterWidth, all.Width, Math.Max(0, all.Height - p - SplitterWidth));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (panelVisibility == SplitPanelVisibility.Both)
                ControlPaint.DrawBorder3D(e.Graphics, SplitterBounds(), Border3DStyle.Raised);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (panelVisibility == SplitPanelVisibility.Both && SplitterBounds().Contains(e.Location)) { dragging = true; Capture = true; }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (dragging) SplitterPosition = horizontal ? e.X : e.Y;
            else if (panelVisibility == SplitPanelVisibility.Both && SplitterBounds().Contains(e.Location))
                Cursor = horizontal ? Cursors.VSplit : Cursors.HSplit;
            else Cursor = Cursors.Default;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            dragging = false;
            Capture = false;
        }

        public void BeginInit() { }
        public void EndInit() { PerformLayout(); }
    }
}
