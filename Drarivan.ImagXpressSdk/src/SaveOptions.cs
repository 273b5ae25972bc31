using System.Drawing;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// Options for ImageX.Save: the file format and the GIF settings.
    /// </summary>
    public class SaveOptions
    {
        private ImageXFormat _format = ImageXFormat.Unknown;
        private GifOptions _gif = new GifOptions();

        /// <summary>
        /// Gets or sets the format the image is saved in.
        /// </summary>
        public ImageXFormat Format
        {
            get { return _format; }
            set { _format = value; }
        }

        /// <summary>
        /// Gets the options used when saving as GIF.
        /// </summary>
        public GifOptions Gif
        {
            get { return _gif; }
        }
    }

    /// <summary>
    /// GIF save options: which colour is written as transparent.
    /// </summary>
    public class GifOptions
    {
        private Color _transparencyColor = Color.Empty;
        private TransparencyMatch _transparencyMatch = TransparencyMatch.SpecificColor;

        /// <summary>
        /// Gets or sets the colour written as transparent; Color.Empty writes none.
        /// </summary>
        public Color TransparencyColor
        {
            get { return _transparencyColor; }
            set { _transparencyColor = value; }
        }

        /// <summary>
        /// Gets or sets whether only that colour (SpecificColor) or colours close to it too (Tolerance) become transparent.
        /// </summary>
        public TransparencyMatch TransparencyMatch
        {
            get { return _transparencyMatch; }
            set { _transparencyMatch = value; }
        }
    }
}
