// Stand-in for the annotation classes of the O2S.Components.PDFView4NET PDF library that AnnotAktar names:
// free text and stamp annotations with an image appearance, written into the PDF through PDFsharp.
using System.Drawing;
using System.Globalization;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.Annotations;
using PdfSharp.Pdf.Filters;
using O2S.Components.PDFView4NET.Graphics;
using O2S.Components.PDFView4NET.Graphics.Fonts;

namespace O2S.Components.PDFView4NET.Annotations
{
    public abstract class PDFAnnotation
    {
        public string Author { get; set; }
        public string Contents { get; set; }
        public DisplayRectangle DisplayRectangle { get; set; }

        internal abstract PdfAnnotation Create(PdfDocument document);

        // Sets what the subclass adds once the rectangle, author and contents are in place.
        internal abstract void Complete(PdfAnnotation annot, PDFPage page);

        internal static string Number(double value) => value.ToString("0.####", CultureInfo.InvariantCulture);
    }

    public class PDFFreeTextAnnotation : PDFAnnotation
    {
        public int Rotation { get; set; }
        public PDFRgbColor TextColor { get; set; } = new PDFRgbColor(Color.Black);
        public double BorderWidth { get; set; } = 1;
        public PDFFont Font { get; set; } = new PDFFont();

        internal override PdfAnnotation Create(PdfDocument document) => new FreeText(document);

        internal override void Complete(PdfAnnotation annot, PDFPage page)
        {
            annot.Elements.SetString("/DA", "/" + Font.PdfName + " " + Number(Font.Size) + " Tf " + TextColor.Operands + " rg");
            var border = new PdfDictionary();
            border.Elements.SetReal("/W", BorderWidth);
            annot.Elements["/BS"] = border;
            if (Rotation != 0)
                annot.Elements.SetInteger("/Rotate", Rotation);
        }

        sealed class FreeText : PdfAnnotation
        {
            public FreeText(PdfDocument document) : base(document) => Elements.SetName("/Subtype", "/FreeText");
        }
    }

    public class PDFStampAnnotation : PDFAnnotation
    {
        public PDFImageAppearance Appearance { get; set; }

        internal override PdfAnnotation Create(PdfDocument document) => new PdfRubberStampAnnotation(document);

        // The appearance is a form that draws the image over its box, turned with the page so that
        // the image stands upright as displayed.
        internal override void Complete(PdfAnnotation annot, PDFPage page)
        {
            if (Appearance == null)
                return;
            var document = annot.Owner;
            var form = new PdfDictionary(document);
            document.Internals.AddObject(form);
            form.Elements.SetName("/Type", "/XObject");
            form.Elements.SetName("/Subtype", "/Form");
            double w = DisplayRectangle.Width, h = DisplayRectangle.Height;
            form.Elements.SetRectangle("/BBox", new PdfRectangle(new XPoint(0, 0), new XPoint(w, h)));
            var matrix = new XMatrix();
            matrix.RotateAppend(page.Rotation);
            form.Elements.SetMatrix("/Matrix", matrix);
            var images = new PdfDictionary();
            images.Elements.SetReference("/Im0", Appearance.CreateImage(document));
            var resources = new PdfDictionary();
            resources.Elements["/XObject"] = images;
            form.Elements["/Resources"] = resources;
            form.CreateStream(System.Text.Encoding.ASCII.GetBytes("q " + Number(w) + " 0 0 " + Number(h) + " 0 0 cm /Im0 Do Q"));
            var ap = new PdfDictionary();
            ap.Elements.SetReference("/N", form);
            annot.Elements["/AP"] = ap;
        }
    }

    /// <summary>An image appearance. The pixels are copied at once, so the caller may dispose the Bitmap.</summary>
    public class PDFImageAppearance
    {
        readonly int width, height;
        readonly byte[] rgb, alpha;
        readonly bool transparent;

        public PDFImageAppearance(Bitmap image)
        {
            width = image.Width;
            height = image.Height;
            rgb = new byte[width * height * 3];
            alpha = new byte[width * height];
            using (var copy = new Bitmap(image))
                for (int y = 0, i = 0; y < height; y++)
                    for (int x = 0; x < width; x++, i++)
                    {
                        var c = copy.GetPixel(x, y);
                        rgb[3 * i] = c.R;
                        rgb[3 * i + 1] = c.G;
                        rgb[3 * i + 2] = c.B;
                        alpha[i] = c.A;
                        transparent |= c.A < 255;
                    }
        }

        internal PdfDictionary CreateImage(PdfDocument document)
        {
            var image = Image(document, rgb, "/DeviceRGB");
            if (transparent)
                image.Elements.SetReference("/SMask", Image(document, alpha, "/DeviceGray"));
            return image;
        }

        PdfDictionary Image(PdfDocument document, byte[] samples, string colorSpace)
        {
            var image = new PdfDictionary(document);
            document.Internals.AddObject(image);
            image.Elements.SetName("/Type", "/XObject");
            image.Elements.SetName("/Subtype", "/Image");
            image.Elements.SetInteger("/Width", width);
            image.Elements.SetInteger("/Height", height);
            image.Elements.SetName("/ColorSpace", colorSpace);
            image.Elements.SetInteger("/BitsPerComponent", 8);
            image.Elements.SetName("/Filter", "/FlateDecode");
            image.CreateStream(Filtering.FlateDecode.Encode(samples));
            return image;
        }
    }
}
