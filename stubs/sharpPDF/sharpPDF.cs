// Stand-in for the sharpPDF library (pdfDocument, pdfPage, pdfTable, ...), which is not served
// as a package. It writes a real PDF 1.4 file with the standard Type 1 fonts: the text, lines
// and tables that the calls place, nothing more.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using sharpPDF.Enumerators;

namespace sharpPDF.Enumerators
{
    public enum predefinedFont { csHelvetica, csCourier, csCourierBold }
    public enum predefinedColor { csBlack, csWhite, csGray, csDeepSkyBlue, csHoneyDew, Red, Gray }
    public enum predefinedAlignment { csLeft, csCenter, csRight }
}

namespace sharpPDF
{
    public class pdfColor
    {
        internal readonly double R, G, B;

        public pdfColor(predefinedColor color)
        {
            switch (color)
            {
                case predefinedColor.csWhite: R = G = B = 1; break;
                case predefinedColor.csGray: case predefinedColor.Gray: R = G = B = 0.5; break;
                case predefinedColor.csDeepSkyBlue: R = 0; G = 0.749; B = 1; break;
                case predefinedColor.csHoneyDew: R = 0.941; G = 1; B = 0.941; break;
                case predefinedColor.Red: R = 1; break;
            }
        }

        internal string Op(string op) => string.Format(CultureInfo.InvariantCulture, "{0:0.###} {1:0.###} {2:0.###} {3}", R, G, B, op);
    }

    public class pdfDocument
    {
        private readonly string title, author;
        private readonly List<pdfPage> pages = new List<pdfPage>();

        public pdfDocument(string title, string author) { this.title = title; this.author = author; }

        /// <summary>Adds a page; the height comes first.</summary>
        public pdfPage addPage(int height, int width)
        {
            var page = new pdfPage(width, height);
            pages.Add(page);
            return page;
        }

        /// <summary>Writes the pages to fileName as a PDF file.</summary>
        public void createPDF(string fileName)
        {
            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                null,
                "<< /Title " + pdfPage.Str(title) + " /Author " + pdfPage.Str(author) + " /Producer (sharpPDF stand-in) >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Courier-Bold /Encoding /WinAnsiEncoding >>"
            };
            var kids = new StringBuilder();
            foreach (var page in pages)
            {
                string content = page.Content.ToString();
                objects.Add("<< /Length " + Encoding.GetEncoding(28591).GetByteCount(content) + " >>\nstream\n" + content + "endstream");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + page.Width + " " + page.Height + "] /Contents " + (objects.Count) +
                            " 0 R /Resources << /Font << /F1 4 0 R /F2 5 0 R /F3 6 0 R >> >> >>");
                kids.Append(objects.Count).Append(" 0 R ");
            }
            objects[1] = "<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>";

            var latin1 = Encoding.GetEncoding(28591);
            using (var stream = new FileStream(fileName, FileMode.Create))
            {
                var offsets = new List<long>();
                Action<string> write = s => { var b = latin1.GetBytes(s); stream.Write(b, 0, b.Length); };
                write("%PDF-1.4\n");
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(stream.Position);
                    write((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
                }
                long xref = stream.Position;
                var sb = new StringBuilder("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long o in offsets) sb.Append(o.ToString("0000000000")).Append(" 00000 n \n");
                sb.Append("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R /Info 3 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                write(sb.ToString());
            }
        }
    }

    public class pdfPage
    {
        internal readonly int Width, Height;
        internal readonly StringBuilder Content = new StringBuilder();

        internal pdfPage(int width, int height) { Width = width; Height = height; }

        public void addText(string text, int x, int y, predefinedFont font, int fontSize) => addText(text, x, y, font, fontSize, null);

        public void addText(string text, int x, int y, predefinedFont font, int fontSize, pdfColor color)
        {
            Content.Append("BT /F").Append((int)font + 1).Append(' ').Append(fontSize).Append(" Tf ")
                   .Append((color ?? new pdfColor(predefinedColor.csBlack)).Op("rg")).Append(' ')
                   .Append(x).Append(' ').Append(y).Append(" Td ").Append(Str(text)).Append(" Tj ET\n");
        }

        public void drawLine(int x1, int y1, int x2, int y2) => drawLine(x1, y1, x2, y2, null);

        public void drawLine(int x1, int y1, int x2, int y2, pdfColor color)
        {
            Content.Append((color ?? new pdfColor(predefinedColor.csBlack)).Op("RG"))
                   .AppendFormat(" {0} {1} m {2} {3} l S\n", x1, y1, x2, y2);
        }

        /// <summary>Places the table with its top left corner at (x, y): header row, then rows in alternating styles.</summary>
        public void addTable(pdfTable table, int x, int y)
        {
            int top = y;
            DrawRow(table, table.tableHeader.Columns, table.tableHeaderStyle, x, ref top);
            for (int i = 0; i < table.Rows.Count; i++)
                DrawRow(table, table.Rows[i].Columns, i % 2 == 0 ? table.rowStyle : table.alternateRowStyle ?? table.rowStyle, x, ref top);
        }

        private void DrawRow(pdfTable table, List<pdfTableColumn> columns, pdfTableRowStyle style, int x, ref int top)
        {
            style = style ?? new pdfTableRowStyle(predefinedFont.csHelvetica, 8, new pdfColor(predefinedColor.csBlack), new pdfColor(predefinedColor.csWhite));
            int height = style.FontSize + 4, left = x;
            foreach (var column in columns)
            {
                Content.Append(style.BackgroundColor.Op("rg")).AppendFormat(" {0} {1} {2} {3} re f\n", left, top - height, column.columnWidth, height);
                if (table.borderSize > 0)
                    Content.Append((table.borderColor ?? new pdfColor(predefinedColor.csBlack)).Op("RG"))
                           .AppendFormat(" {0} w {1} {2} {3} {4} re S\n", table.borderSize, left, top - height, column.columnWidth, height);
                string text = column.columnValue ?? string.Empty;
                // Courier is 0.6 em wide per character; Helvetica is taken as 0.5 em on average.
                int textWidth = (int)(text.Length * style.FontSize * (style.Font == predefinedFont.csHelvetica ? 0.5 : 0.6));
                int tx = column.columnAlign == predefinedAlignment.csLeft ? left + 2
                       : column.columnAlign == predefinedAlignment.csRight ? left + column.columnWidth - 2 - textWidth
                       : left + (column.columnWidth - textWidth) / 2;
                addText(text, tx, top - height + 3, style.Font, style.FontSize, style.FontColor);
                left += column.columnWidth;
            }
            top -= height;
        }

        internal static string Str(string text)
        {
            var sb = new StringBuilder("(");
            foreach (char c in text ?? string.Empty)
            {
                if (c == '(' || c == ')' || c == '\\') sb.Append('\\');
                sb.Append(c > 255 || c < 32 ? '?' : c);
            }
            return sb.Append(')').ToString();
        }
    }

    public class pdfTableColumn
    {
        public string columnValue;
        public predefinedAlignment columnAlign;
        public int columnWidth;

        public pdfTableColumn(string columnName, predefinedAlignment columnAlign, int columnWidth)
        {
            columnValue = columnName; this.columnAlign = columnAlign; this.columnWidth = columnWidth;
        }
    }

    public class pdfTableHeader
    {
        internal readonly List<pdfTableColumn> Columns = new List<pdfTableColumn>();
        public void addColumn(pdfTableColumn column) => Columns.Add(column);
    }

    public class pdfTableRow
    {
        internal readonly List<pdfTableColumn> Columns = new List<pdfTableColumn>();
        public pdfTableColumn this[int index] => Columns[index];
    }

    public class pdfTableRowStyle
    {
        internal readonly predefinedFont Font;
        internal readonly int FontSize;
        internal readonly pdfColor FontColor, BackgroundColor;

        public pdfTableRowStyle(predefinedFont font, int fontSize, pdfColor fontColor, pdfColor backgroundColor)
        {
            Font = font; FontSize = fontSize; FontColor = fontColor; BackgroundColor = backgroundColor;
        }
    }

    public class pdfTable
    {
        public int borderSize;
        public pdfColor borderColor;
        public pdfTableHeader tableHeader = new pdfTableHeader();
        public pdfTableRowStyle tableHeaderStyle, rowStyle, alternateRowStyle;
        internal readonly List<pdfTableRow> Rows = new List<pdfTableRow>();

        /// <summary>A new row with one empty cell per header column, in the header's alignment and width.</summary>
        public pdfTableRow createRow()
        {
            var row = new pdfTableRow();
            foreach (var column in tableHeader.Columns)
                row.Columns.Add(new pdfTableColumn(string.Empty, column.columnAlign, column.columnWidth));
            return row;
        }

        public void addRow(pdfTableRow row) => Rows.Add(row);
    }
}
