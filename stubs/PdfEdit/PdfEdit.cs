// Stand-in for PdfEdit, a PDF API shaped like PDFsharp that isn't served: each type hands on to
// PDFsharp and offers only the members the project's files use. The licence call takes the key,
// makes none and reports the library unlicensed.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using PdfSharp.Fonts;
using Sharp = PdfSharp;

namespace PdfEdit
{
    public enum PageOrientation { Portrait, Landscape }

    public enum PageSize { Letter }
}

namespace PdfEdit.Pdf
{
    public class PdfDocument
    {
        internal readonly Sharp.Pdf.PdfDocument Inner;

        public PdfDocument() : this(new Sharp.Pdf.PdfDocument()) { }

        internal PdfDocument(Sharp.Pdf.PdfDocument inner) { Inner = inner; }

        public bool IsLicensed => false;

        public void SetLicenseInfo(string company, string licenseKey) { }

        public PdfPages Pages => new PdfPages(Inner);

        public int PageCount => Inner.PageCount;

        public PdfPage AddPage() => new PdfPage(Inner.AddPage());

        public PdfPage AddPage(PdfPage page) => new PdfPage(Inner.AddPage(page.Inner));

        public void Save(string path) => Inner.Save(path);
    }

    public class PdfPages : IEnumerable<PdfPage>
    {
        private readonly Sharp.Pdf.PdfDocument doc;

        internal PdfPages(Sharp.Pdf.PdfDocument doc) { this.doc = doc; }

        public int Count => doc.PageCount;

        public PdfPage this[int index] => new PdfPage(doc.Pages[index]);

        public IEnumerator<PdfPage> GetEnumerator() => doc.Pages.Cast<Sharp.Pdf.PdfPage>().Select(p => new PdfPage(p)).GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class PdfPage
    {
        internal readonly Sharp.Pdf.PdfPage Inner;

        internal PdfPage(Sharp.Pdf.PdfPage inner) { Inner = inner; }

        public Drawing.XUnit Width => new Drawing.XUnit(Inner.Width.Point);

        public Drawing.XUnit Height => new Drawing.XUnit(Inner.Height.Point);

        /// <summary>
        /// PdfEdit keeps a landscape sheet on the portrait page and measures its y from the landscape height, so the
        /// sheets the code draws from y = -150 down to 600 fill the portrait page (see XGraphics.FromPdfPage).
        /// </summary>
        public PageOrientation Orientation { get; set; }

        /// <summary>
        /// Size always reads as Letter, even for a page opened from a file at another size, and
        /// setting it always makes the page Letter. A real PDF library's Size property reports the
        /// page's actual size and applies the size it is given.
        /// </summary>
        public PageSize Size
        {
            get => PageSize.Letter;
            set => Inner.Size = Sharp.PageSize.Letter;
        }
    }
}

namespace PdfEdit.Pdf.IO
{
    public enum PdfDocumentOpenMode { Modify, Import }

    public static class PdfReader
    {
        public static PdfDocument Open(string path, PdfDocumentOpenMode openMode) =>
            new PdfDocument(Sharp.Pdf.IO.PdfReader.Open(path, openMode == PdfDocumentOpenMode.Import ? Sharp.Pdf.IO.PdfDocumentOpenMode.Import : Sharp.Pdf.IO.PdfDocumentOpenMode.Modify));
    }
}

namespace PdfEdit.Drawing
{
    public struct XUnit
    {
        public XUnit(double point) { Point = point; }

        public double Point { get; }
    }

    public class XFont
    {
        internal readonly Sharp.Drawing.XFont Inner;

        static XFont()
        {
            if (GlobalFontSettings.FallbackFontResolver == null) GlobalFontSettings.FallbackFontResolver = new FuenteDelSistema();
        }

        public XFont(string familyName, double emSize) { Inner = new Sharp.Drawing.XFont(familyName, emSize); }
    }

    public class XBrush
    {
        internal readonly Sharp.Drawing.XBrush Inner;

        internal XBrush(Sharp.Drawing.XBrush inner) { Inner = inner; }
    }

    public static class XBrushes
    {
        public static XBrush Black { get; } = new XBrush(Sharp.Drawing.XBrushes.Black);
    }

    public class XPen
    {
        internal readonly Sharp.Drawing.XPen Inner;

        public XPen(System.Drawing.Color color, double width) { Inner = new Sharp.Drawing.XPen(Sharp.Drawing.XColor.FromArgb(color.ToArgb()), width); }
    }

    public class XGraphics : IDisposable
    {
        private readonly Sharp.Drawing.XGraphics inner;

        private XGraphics(Sharp.Drawing.XGraphics inner) { this.inner = inner; }

        public static XGraphics FromPdfPage(Pdf.PdfPage page)
        {
            var inner = Sharp.Drawing.XGraphics.FromPdfPage(page.Inner);
            if (page.Orientation == PageOrientation.Landscape)
                inner.TranslateTransform(0, page.Inner.Height.Point - page.Inner.Width.Point);
            return new XGraphics(inner);
        }

        public void DrawString(string s, XFont font, XBrush brush, System.Drawing.Point point) =>
            inner.DrawString(s, font.Inner, brush.Inner, new Sharp.Drawing.XPoint(point.X, point.Y));

        public void DrawLine(XPen pen, System.Drawing.Point pt1, System.Drawing.Point pt2) =>
            inner.DrawLine(pen.Inner, new Sharp.Drawing.XPoint(pt1.X, pt1.Y), new Sharp.Drawing.XPoint(pt2.X, pt2.Y));

        public void Dispose() => inner.Dispose();
    }

    /// <summary>Used when PDFsharp finds no font for a family: any TrueType font of the system.</summary>
    internal class FuenteDelSistema : IFontResolver
    {
        private static readonly Lazy<string> archivo = new Lazy<string>(() =>
        {
            var carpetas = new[] { Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts", "/usr/local/share/fonts" };
            var preferidas = new[] { "arial.ttf", "LiberationSans-Regular.ttf", "DejaVuSans.ttf" };
            var todas = carpetas.Where(c => c.Length > 0 && Directory.Exists(c))
                .SelectMany(c => Directory.EnumerateFiles(c, "*.ttf", SearchOption.AllDirectories)).ToList();
            return todas.FirstOrDefault(f => preferidas.Contains(Path.GetFileName(f), StringComparer.OrdinalIgnoreCase)) ?? todas.FirstOrDefault();
        });

        public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic) =>
            archivo.Value == null ? null : new FontResolverInfo(archivo.Value, bold, italic);

        public byte[] GetFont(string faceName) => File.ReadAllBytes(faceName);
    }
}
