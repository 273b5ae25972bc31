// Stand-in for the O2S.Components.PDFView4NET PDF library that AnnotAktar names: the document, its pages
// and their annotation lists, with only the members AnnotAktar calls. PDFsharp does the PDF work.
// SerialNumber is kept; no key is made or checked.
using System;
using System.IO;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;
using O2S.Components.PDFView4NET.Annotations;

namespace O2S.Components.PDFView4NET
{
    public class PDFDocument : IDisposable
    {
        PdfDocument document;

        public string SerialNumber { get; set; }

        public PDFPageCollection Pages { get; private set; }

        // The file is read into memory, so it is not locked while the document is open.
        public void Load(string fileName)
        {
            document = PdfReader.Open(new MemoryStream(File.ReadAllBytes(fileName)), PdfDocumentOpenMode.Modify);
            Pages = new PDFPageCollection(document);
        }

        public void Save(string fileName) => document.Save(fileName);

        public void Close() => document?.Close();

        public void Dispose()
        {
            document?.Dispose();
            document = null;
        }
    }

    public class PDFPageCollection
    {
        readonly PdfDocument document;

        internal PDFPageCollection(PdfDocument document) => this.document = document;

        public PDFPage this[int index] => new PDFPage(document.Pages[index]);
    }

    public class PDFPage
    {
        internal readonly PdfPage Page;

        internal PDFPage(PdfPage page) => Page = page;

        PdfRectangle Box => Page.EffectiveCropBoxReadOnly;

        /// <summary>Clockwise rotation in degrees when displayed: 0, 90, 180 or 270.</summary>
        public int Rotation => (Page.Rotate % 360 + 360) % 360;

        /// <summary>Width of the visible (crop) box as displayed, in points.</summary>
        public double VisibleWidth => Rotation % 180 == 0 ? Box.Width : Box.Height;

        public double VisibleHeight => Rotation % 180 == 0 ? Box.Height : Box.Width;

        public PDFAnnotationCollection Annotations => new PDFAnnotationCollection(this);

        // Maps a rectangle measured from the displayed page's top-left into PDF user space.
        internal PdfRectangle ToPdf(DisplayRectangle r)
        {
            XPoint a = ToPdf(r.Left, r.Top), b = ToPdf(r.Left + r.Width, r.Top + r.Height);
            return new PdfRectangle(new XPoint(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y)), new XPoint(Math.Max(a.X, b.X), Math.Max(a.Y, b.Y)));
        }

        XPoint ToPdf(double x, double y)
        {
            var box = Box;
            switch (Rotation)
            {
                case 90: return new XPoint(box.X1 + y, box.Y1 + x);
                case 180: return new XPoint(box.X2 - x, box.Y1 + y);
                case 270: return new XPoint(box.X2 - y, box.Y2 - x);
                default: return new XPoint(box.X1 + x, box.Y2 - y);
            }
        }
    }

    public class PDFAnnotationCollection
    {
        readonly PDFPage page;

        internal PDFAnnotationCollection(PDFPage page) => this.page = page;

        public void Add(PDFAnnotation annotation)
        {
            var annot = annotation.Create(page.Page.Owner);
            annot.Elements.SetRectangle("/Rect", page.ToPdf(annotation.DisplayRectangle));
            annot.Elements.SetString("/T", annotation.Author ?? "");
            if (annotation.Contents != null)
                annot.Elements.SetString("/Contents", annotation.Contents);
            annotation.Complete(annot, page);
            page.Page.Annotations.Add(annot);
        }
    }

    /// <summary>A rectangle in points, measured from the page's top-left corner as displayed.</summary>
    public class DisplayRectangle
    {
        public DisplayRectangle(double left, double top, double width, double height)
        {
            Left = left;
            Top = top;
            Width = width;
            Height = height;
        }

        public double Left { get; }
        public double Top { get; }
        public double Width { get; }
        public double Height { get; }
    }
}
