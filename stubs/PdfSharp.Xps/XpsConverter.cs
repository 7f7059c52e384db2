// Stand-in for PdfSharp.Xps.XpsConverter (XPS to PDF), which no served package provides.
// It writes a raster PDF: WPF renders each fixed page of the XPS document to an image at 150 dpi, and
// PDFsharp places each image on a PDF page of the same size (the text is part of the image).
// WPF exists only on Windows .NET Framework: under Mono this builds and can't run, like its callers.
using System;
using System.IO;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Xps.Packaging;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace PdfSharp.Xps
{
    public static class XpsConverter
    {
        const double Dpi = 150;

        /// <summary>Writes the PDF beside the XPS file, with the extension changed, as the real converter does.
        /// Called on the caller's (STA) thread.</summary>
        public static void Convert(string xpsFileName)
        {
            using (var xps = new XpsDocument(xpsFileName, FileAccess.Read))
            using (var pdf = new PdfDocument())
            {
                DocumentPaginator pages = xps.GetFixedDocumentSequence().DocumentPaginator;
                for (int i = 0; i < pages.PageCount; i++)
                {
                    DocumentPage page = pages.GetPage(i);   // size in 1/96 inch
                    var bitmap = new RenderTargetBitmap((int)Math.Ceiling(page.Size.Width * Dpi / 96),
                        (int)Math.Ceiling(page.Size.Height * Dpi / 96), Dpi, Dpi, PixelFormats.Pbgra32);
                    bitmap.Render(page.Visual);
                    var png = new PngBitmapEncoder();
                    png.Frames.Add(BitmapFrame.Create(bitmap));
                    var image = new MemoryStream();
                    png.Save(image);
                    image.Position = 0;
                    PdfPage pdfPage = pdf.AddPage();
                    pdfPage.Width = XUnit.FromPoint(page.Size.Width * 72 / 96);
                    pdfPage.Height = XUnit.FromPoint(page.Size.Height * 72 / 96);
                    using (XGraphics gfx = XGraphics.FromPdfPage(pdfPage))
                        gfx.DrawImage(XImage.FromStream(image), 0, 0, pdfPage.Width.Point, pdfPage.Height.Point);
                }
                pdf.Save(Path.ChangeExtension(xpsFileName, ".pdf"));
            }
        }
    }
}
