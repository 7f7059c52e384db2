// Stand-in for PdfSharp.Xps.XpsConverter (XPS to PDF), which no served package provides.
// Converting XPS page content to PDF is a renderer of its own and is not rebuilt here: Convert
// says so plainly and writes nothing, and the XPS file is left as it is.
using System;
using System.IO;

namespace PdfSharp.Xps
{
    public static class XpsConverter
    {
        /// <summary>The real converter writes the PDF beside the XPS file, with the extension changed.</summary>
        public static void Convert(string xpsFileName)
        {
            throw new NotSupportedException("XPS to PDF conversion is not available in this build (PdfSharp.Xps is a stand-in). "
                + "The XPS file " + xpsFileName + " was written; " + Path.ChangeExtension(xpsFileName, ".pdf") + " was not.");
        }
    }
}
