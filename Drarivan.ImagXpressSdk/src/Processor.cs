using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// Image processing that works in place on the ImageX it is given.
    /// </summary>
    public class Processor
    {
        private ImageX _image;

        public Processor(ImagXpress imagXpress, ImageX image)
        {
            _image = image;
        }

        /// <summary>
        /// Gets or sets the image the operations work on.
        /// </summary>
        public ImageX Image
        {
            get { return _image; }
            set { _image = value; }
        }

        /// <summary>
        /// Resizes the image to newSize; with maintainAspectRatio it fits inside newSize keeping its
        /// shape, and with reduceOnly it is never made larger.
        /// </summary>
        public void Resize(Size newSize, ResizeType resizeType, bool maintainAspectRatio, bool reduceOnly)
        {
            if (_image == null)
            {
                ErrorHandler.HandleError(typeof(Processor), Result.ErrorNoImage);
            }
            if (newSize.Width <= 0 || newSize.Height <= 0)
            {
                ErrorHandler.HandleError(typeof(Processor), Result.ErrorInvalidOption, "The size must be positive.");
            }

            Bitmap source = _image.Current;
            double scaleX = (double)newSize.Width / source.Width;
            double scaleY = (double)newSize.Height / source.Height;
            if (maintainAspectRatio)
            {
                scaleX = scaleY = Math.Min(scaleX, scaleY);
            }
            if (reduceOnly)
            {
                scaleX = Math.Min(scaleX, 1.0);
                scaleY = Math.Min(scaleY, 1.0);
            }
            int width = Math.Max(1, (int)Math.Round(source.Width * scaleX));
            int height = Math.Max(1, (int)Math.Round(source.Height * scaleY));

            Bitmap result = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(result))
            using (ImageAttributes attributes = new ImageAttributes())
            {
                attributes.SetWrapMode(WrapMode.TileFlipXY);
                g.CompositingMode = CompositingMode.SourceCopy;
                g.PixelOffsetMode = PixelOffsetMode.Half;
                g.InterpolationMode = resizeType == ResizeType.Quality ? InterpolationMode.HighQualityBicubic : InterpolationMode.NearestNeighbor;
                g.DrawImage(source, new Rectangle(0, 0, width, height), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel, attributes);
            }
            _image.Replace(result);
        }
    }
}
