// Part of the Crystal Reports stand-in: writes the report's text as a PDF through PDFsharp, in a monospaced TrueType font of the machine.
using System;
using System.IO;
using PdfSharp;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;
namespace CrystalDecisions.CrystalReports.Engine
{
    internal static class PdfExport
    {
        private const string FaceName = "ReportMono";

        /// <summary>Lays the lines out on landscape Letter pages, the font made small enough for the widest line.</summary>
        internal static void Write(string text, string fileName)
        {
            if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new MonoFontResolver();
            string[] lines = text.Replace("\r\n", "\n").TrimEnd('\n').Split('\n');
            int widest = 1;
            foreach (string l in lines) widest = Math.Max(widest, l.Length);

            const double margin = 36;
            var doc = new PdfDocument();
            PdfPage page = null;
            XGraphics gfx = null;
            XFont font = null;
            double y = 0, lineHeight = 0, bottom = 0;
            foreach (string line in lines)
            {
                if (page == null || y + lineHeight > bottom)
                {
                    if (gfx != null) gfx.Dispose();
                    page = doc.AddPage();
                    page.Size = PageSize.Letter;
                    page.Orientation = PageOrientation.Landscape;
                    if (font == null)
                    {
                        // A monospaced glyph is about 0.6 em wide.
                        double size = Math.Max(4, Math.Min(10, (page.Width.Point - 2 * margin) / (widest * 0.6)));
                        font = new XFont(FaceName, size);
                        lineHeight = size * 1.2;
                    }
                    gfx = XGraphics.FromPdfPage(page);
                    y = margin;
                    bottom = page.Height.Point - margin;
                }
                gfx.DrawString(line, font, XBrushes.Black, new XPoint(margin, y + lineHeight), XStringFormats.BaseLineLeft);
                y += lineHeight;
            }
            if (gfx != null) gfx.Dispose();
            doc.Save(fileName);
        }

        /// <summary>Hands PDFsharp one monospaced TrueType font: Courier New under Windows, else DejaVu/Liberation Mono or the first *Mono*.ttf under /usr/share/fonts.</summary>
        private sealed class MonoFontResolver : IFontResolver
        {
            private byte[] _font;

            public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic)
            {
                return new FontResolverInfo(FaceName);
            }

            public byte[] GetFont(string faceName)
            {
                if (_font == null) _font = File.ReadAllBytes(FindFontFile());
                return _font;
            }

            private static string FindFontFile()
            {
                string windir = Environment.GetEnvironmentVariable("WINDIR");
                var candidates = new[]
                {
                    windir == null ? null : Path.Combine(windir, "Fonts", "cour.ttf"),
                    "/usr/share/fonts/truetype/dejavu/DejaVuSansMono.ttf",
                    "/usr/share/fonts/truetype/liberation/LiberationMono-Regular.ttf",
                };
                foreach (string c in candidates) if (c != null && File.Exists(c)) return c;
                if (Directory.Exists("/usr/share/fonts"))
                    foreach (string f in Directory.GetFiles("/usr/share/fonts", "*Mono*.ttf", SearchOption.AllDirectories)) return f;
                throw new FileNotFoundException("No monospaced TrueType font was found for the PDF export.");
            }
        }
    }
}
