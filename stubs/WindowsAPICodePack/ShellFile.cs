// Stand-in for the part of the Windows API Code Pack shell library that 008_QuavaVio calls
// (CsThumbnailImage: a file's thumbnail at one of four sizes). Real: for an image file that GDI+
// can read, each size is the file's own picture scaled with GDI+ to fit a square of 16, 32, 96
// or 256 pixels (the shell's small, medium, large and extra-large sizes), keeping its shape.
// Not rebuilt: the Windows shell; other files (documents, drawings) give Nothing, not an icon.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;

namespace Microsoft.WindowsAPICodePack.Shell
{
    public class ShellFile : IDisposable
    {
        ShellFile(string path) { Thumbnail = new ShellThumbnail(path); }

        public ShellThumbnail Thumbnail { get; }

        /// <summary>A missing file throws FileNotFoundException, as the shell refuses it.</summary>
        public static ShellFile FromFilePath(string path)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("The file was not found.", path);
            return new ShellFile(path);
        }

        public void Dispose() { }
    }

    public class ShellThumbnail
    {
        readonly string path;
        internal ShellThumbnail(string path) { this.path = path; }

        public Bitmap SmallBitmap => Scaled(16);
        public Bitmap MediumBitmap => Scaled(32);
        public Bitmap LargeBitmap => Scaled(96);
        public Bitmap ExtraLargeBitmap => Scaled(256);

        /// <summary>The picture fitted into size x size pixels; Nothing when the file is no image GDI+ reads.</summary>
        Bitmap Scaled(int size)
        {
            Image source;
            try { source = Image.FromStream(new MemoryStream(File.ReadAllBytes(path))); }
            catch (ArgumentException) { return null; }
            catch (OutOfMemoryException) { return null; }
            using (source)
            {
                double k = Math.Min((double)size / source.Width, (double)size / source.Height);
                var result = new Bitmap(Math.Max(1, (int)Math.Round(source.Width * k)), Math.Max(1, (int)Math.Round(source.Height * k)));
                using (var g = Graphics.FromImage(result))
                {
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                    g.DrawImage(source, 0, 0, result.Width, result.Height);
                }
                return result;
            }
        }
    }
}
