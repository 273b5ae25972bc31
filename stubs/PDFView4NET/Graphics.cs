// Stand-in for the colour and font classes of the O2S.Components.PDFView4NET PDF library that AnnotAktar
// names. Text is measured with System.Drawing.
using System.Drawing;
using System.Globalization;

namespace O2S.Components.PDFView4NET.Graphics
{
    public class PDFRgbColor
    {
        readonly Color color;

        public PDFRgbColor(Color color) => this.color = color;

        // The colour as the three operands of the PDF "rg" operator.
        internal string Operands => string.Format(CultureInfo.InvariantCulture, "{0:0.###} {1:0.###} {2:0.###}", color.R / 255.0, color.G / 255.0, color.B / 255.0);
    }
}

namespace O2S.Components.PDFView4NET.Graphics.Fonts
{
    public enum PDFFontFace
    {
        Helvetica,
        Arial
    }

    public class PDFFont
    {
        public PDFFontFace FontFace { get; set; }
        public bool Bold { get; set; }
        public double Size { get; set; } = 12;

        internal string PdfName => (FontFace == PDFFontFace.Helvetica ? "Helv" : "Arial") + (Bold ? ",Bold" : "");

        /// <summary>The width of the text in points at this font's size.</summary>
        public double MeasureString(string text)
        {
            using (var bitmap = new Bitmap(1, 1))
            using (var g = System.Drawing.Graphics.FromImage(bitmap))
            using (var font = new Font(FontFace.ToString(), (float)Size, Bold ? FontStyle.Bold : FontStyle.Regular, GraphicsUnit.Point))
            {
                g.PageUnit = GraphicsUnit.Point;
                return g.MeasureString(text, font, PointF.Empty, StringFormat.GenericTypographic).Width;
            }
        }
    }
}
