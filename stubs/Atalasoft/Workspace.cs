// Stand-in for Atalasoft DotImage: Workspace, the holder of one current image that commands are
// applied to and that opens and saves files. Replacing the image raises DisposeImage; the old
// image is then left to the garbage collector rather than disposed, because the program hands the
// same image to several workspaces and viewers.
using System;
using System.IO;
using Atalasoft.Imaging.Codec;
using Atalasoft.Imaging.ImageProcessing;

namespace Atalasoft.Imaging
{
    public class Workspace : IDisposable
    {
        private AtalaImage _image;

        public Workspace() { AutoDispose = true; }

        public event EventHandler<ImageCancelEventArgs> DisposeImage;
        internal event EventHandler ImageChanged;

        public bool AutoDispose { get; set; }

        /// <summary>Commands always run on the calling thread here; the flag is kept for callers.</summary>
        public bool Asynchronous { get; set; }

        public virtual AtalaImage Image
        {
            get { return _image; }
            set
            {
                if (ReferenceEquals(_image, value)) return;
                var old = _image;
                if (old != null && AutoDispose)
                {
                    var h = DisposeImage;
                    if (h != null) h(this, new ImageCancelEventArgs(old));
                }
                if (old != null) old.Flipped -= ImageFlipped;
                _image = value;
                if (value != null) value.Flipped += ImageFlipped;
                OnImageChanged();
            }
        }

        private void ImageFlipped(object sender, EventArgs e) { OnImageChanged(); }

        protected virtual void OnImageChanged()
        {
            var h = ImageChanged;
            if (h != null) h(this, EventArgs.Empty);
        }

        public void Open(string fileName) { Open(fileName, 0); }

        public void Open(string fileName, int frame)
        {
            Image = new AtalaImage(fileName, frame, null);
        }

        public void Save(string fileName, ImageEncoder encoder)
        {
            if (_image == null) throw new InvalidOperationException("The workspace holds no image to save.");
            _image.Save(fileName, encoder, null);
        }

        public ImageResults ApplyCommand(ImageCommand command)
        {
            if (_image == null) throw new InvalidOperationException("The workspace holds no image.");
            var r = command.Apply(_image);
            if (r != null && !r.IsImageSourceImage && r.Image != null)
            {
                if (r.Image.ColorProfile == null) r.Image.ColorProfile = _image.ColorProfile;
                Image = r.Image;
            }
            else OnImageChanged();
            return r;
        }

        public void Dispose()
        {
            _image = null;
            GC.SuppressFinalize(this);
        }
    }
}
