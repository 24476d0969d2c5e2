// Stand-in for the TX Text Control editor (TXTextControl.TextControl): a TextControl on RichTextBox that prints its plain text.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
namespace TXTextControl
{
    /// <summary>How the control shows the document; kept, with no effect on the RichTextBox.</summary>
    public enum ViewMode { }

    /// <summary>Page margins in hundredths of an inch.</summary>
    public class PageMargins
    {
        public double Left { get; set; }
        public double Top { get; set; }
        public double Right { get; set; }
        public double Bottom { get; set; }
    }

    public class TextControl : RichTextBox
    {
        private readonly PageMargins _pageMargins = new PageMargins { Left = 100, Top = 100, Right = 100, Bottom = 100 };

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PageMargins PageMargins { get { return _pageMargins; } }

        public ViewMode ViewMode { get; set; }

        /// <summary>Prints the text on the default printer, as a print job named docName.</summary>
        public void Print(string docName)
        {
            string remaining = Text ?? "";
            using (var doc = new PrintDocument())
            {
                doc.DocumentName = docName;
                doc.DefaultPageSettings.Margins = new Margins((int)_pageMargins.Left, (int)_pageMargins.Right, (int)_pageMargins.Top, (int)_pageMargins.Bottom);
                doc.PrintPage += (s, e) =>
                {
                    using (var format = new StringFormat())
                    {
                        int chars, lines;
                        e.Graphics.MeasureString(remaining, Font, e.MarginBounds.Size, format, out chars, out lines);
                        e.Graphics.DrawString(remaining.Substring(0, chars), Font, Brushes.Black, e.MarginBounds, format);
                        remaining = remaining.Substring(chars);
                        e.HasMorePages = remaining.Length > 0 && chars > 0;
                    }
                };
                doc.Print();
            }
        }
    }
}
