// Stand-in for the part of Spire.Pdf that 008_QuavaVio calls (CsImageForm2: a PDF's pages shown
// by size, one page turned into a bitmap). Real: the file is opened and each page rasterised by
// PDFium through the Docnet.Core package, at the dpi asked, onto a white background like a
// printed page. Page sizes are in points (1/72 inch), rounded to whole points. Orientation is
// read from the first page's shape. Nothing else of Spire.Pdf (editing, saving, text) exists.
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Runtime.InteropServices;
using Docnet.Core;
using Docnet.Core.Models;

namespace Spire.Pdf
{
    public enum PdfPageOrientation { Portrait, Landscape }

    public class PdfPageSettings
    {
        public PdfPageOrientation Orientation { get; set; }
    }

    public class PdfPageBase
    {
        internal PdfPageBase(SizeF size) { Size = size; }
        /// <summary>Page size in points.</summary>
        public SizeF Size { get; }
    }

    public class PdfPageCollection : IEnumerable<PdfPageBase>
    {
        readonly List<PdfPageBase> pages;
        internal PdfPageCollection(List<PdfPageBase> pages) { this.pages = pages; }
        public int Count => pages.Count;
        public PdfPageBase this[int index] => pages[index];
        public IEnumerator<PdfPageBase> GetEnumerator() => pages.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class PdfDocument
    {
        byte[] bytes;

        /// <summary>Reads the whole file; a file PDFium can't open throws here.</summary>
        public PdfDocument(string filename)
        {
            bytes = System.IO.File.ReadAllBytes(filename);
            var sizes = new List<PdfPageBase>();
            using (var doc = DocLib.Instance.GetDocReader(bytes, new PageDimensions(1.0)))
                for (int i = 0; i < doc.GetPageCount(); i++)
                    using (var page = doc.GetPageReader(i))
                        sizes.Add(new PdfPageBase(new SizeF(page.GetPageWidth(), page.GetPageHeight())));
            Pages = new PdfPageCollection(sizes);
            var first = sizes.FirstOrDefault();
            PageSettings.Orientation = first != null && first.Size.Width > first.Size.Height ? PdfPageOrientation.Landscape : PdfPageOrientation.Portrait;
        }

        public PdfPageCollection Pages { get; }
        public PdfPageSettings PageSettings { get; } = new PdfPageSettings();

        /// <summary>Page pageIndex (from 0) as a bitmap of (points / 72 × dpi) pixels each way.</summary>
        public Image SaveAsImage(int pageIndex, int dpiX, int dpiY)
        {
            using (var doc = DocLib.Instance.GetDocReader(bytes, new PageDimensions(System.Math.Max(dpiX, dpiY) / 72.0)))
            using (var page = doc.GetPageReader(pageIndex))
            {
                int w = page.GetPageWidth(), h = page.GetPageHeight();
                var raw = page.GetImage();
                using (var rendered = new Bitmap(w, h, PixelFormat.Format32bppArgb))
                {
                    var data = rendered.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, rendered.PixelFormat);
                    Marshal.Copy(raw, 0, data.Scan0, System.Math.Min(raw.Length, data.Stride * h));
                    rendered.UnlockBits(data);
                    var size = Pages[pageIndex].Size;
                    var result = new Bitmap((int)System.Math.Round(size.Width / 72.0 * dpiX), (int)System.Math.Round(size.Height / 72.0 * dpiY), PixelFormat.Format32bppArgb);
                    result.SetResolution(dpiX, dpiY);
                    using (var g = Graphics.FromImage(result))
                    {
                        g.Clear(Color.White);
                        g.DrawImage(rendered, new Rectangle(0, 0, result.Width, result.Height));
                    }
                    return result;
                }
            }
        }

        /// <summary>Lets go of the file's bytes; the document can't render after this.</summary>
        public void Close() => bytes = null;
    }
}
