// Stand-in for SkySoftware's ShellNotifyIcon: a notification-area icon with a balloon message, on
// WinForms' NotifyIcon; the icon is taken from its image list.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace SkySoftware.ShellObjects
{
    public class ShellNotifyIcon : Component, ISupportInitialize
    {
        private const int BalloonTimeout = 10000;

        private readonly NotifyIcon icon = new NotifyIcon();
        private readonly ImageList images = new ImageList { ImageSize = new Size(16, 16), ColorDepth = ColorDepth.Depth32Bit };
        private int imageIndex = -1;
        private bool balloonStyle;
        private Icon made;

        public ShellNotifyIcon()
        {
            icon.Click += (s, e) => { if (Click != null) Click(this, e); };
            icon.BalloonTipClicked += (s, e) => { if (BalloonUserClick != null) BalloonUserClick(this, e); };
        }

        public ShellNotifyIcon(IContainer container) : this()
        {
            if (container != null)
                container.Add(this);
        }

        public event EventHandler Click;
        public event EventHandler BalloonUserClick;

        /// <summary>The form the icon belongs to.</summary>
        public Form Host { get; set; }

        /// <summary>The icon's pictures; ImageIndex picks the one shown.</summary>
        public ImageList.ImageCollection ImageList
        {
            get { return images.Images; }
        }

        public int ImageIndex
        {
            get { return imageIndex; }
            set { imageIndex = value; UpdateIcon(); }
        }

        public string BalloonText { get; set; } = "";

        public string BalloonTitle { get; set; } = "";

        /// <summary>True shows BalloonTitle and BalloonText as a balloon by the visible icon.</summary>
        public bool BalloonStyle
        {
            get { return balloonStyle; }
            set { balloonStyle = value; ShowBalloon(); }
        }

        public bool Visible
        {
            get { return icon.Visible; }
            set
            {
                UpdateIcon();
                icon.Text = Host != null ? Truncate(Host.Text) : "";
                icon.Visible = value;
                ShowBalloon();
            }
        }

        private static string Truncate(string s)
        {
            return s == null ? "" : s.Length > 63 ? s.Substring(0, 63) : s;
        }

        private void ShowBalloon()
        {
            if (!balloonStyle || !icon.Visible || (BalloonText == "" && BalloonTitle == ""))
                return;
            icon.ShowBalloonTip(BalloonTimeout, BalloonTitle, BalloonText, ToolTipIcon.Info);
        }

        private void UpdateIcon()
        {
            Icon next = null;
            if (imageIndex >= 0 && imageIndex < images.Images.Count)
            {
                using (var bmp = new Bitmap(images.Images[imageIndex]))
                    next = Icon.FromHandle(bmp.GetHicon());
            }
            else if (Host != null && Host.Icon != null)
                next = (Icon)Host.Icon.Clone();
            icon.Icon = next ?? SystemIcons.Application;
            if (made != null)
                made.Dispose();
            made = next;
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                icon.Visible = false;
                icon.Dispose();
                images.Dispose();
                if (made != null)
                    made.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
