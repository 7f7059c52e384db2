// Stand-in for the DTG.Spreadsheet xlsx library, which no served package provides. It holds only the
// members the reports call and hands each one on to ClosedXML, so WriteXLSX writes a real .xlsx.
// Indexes are zero-based, as the callers use them (ClosedXML counts from 1).
using System;
using System.Collections.Generic;
using System.Globalization;
using ClosedXML.Excel;
using ClosedXML.Excel.Drawings;

namespace DTG.Spreadsheet
{
    public enum TypeOfHAlignment { Left, Center, Right }
    public enum TypeOfVAlignment { Top }
    public enum TypeOfBorderLine { Window }

    public static class DefinedFormats
    {
        /// <summary>Text format: a value written to such a cell stays as entered.</summary>
        public const string Textual = "@";
    }

    public class ExcelWorkbook
    {
        internal readonly XLWorkbook Book = new XLWorkbook();
        /// <summary>The code is kept as given; ClosedXML needs none.</summary>
        public static string LicenseCode { get; private set; }
        public static void SetLicenseCode(string code) { LicenseCode = code; }
        public ExcelWorksheets Worksheets => new ExcelWorksheets(Book);
        public void WriteXLSX(string fileName) { Book.SaveAs(fileName); }
    }

    public class ExcelWorksheets
    {
        private readonly XLWorkbook book;
        internal ExcelWorksheets(XLWorkbook book) { this.book = book; }
        public ExcelWorksheet Add(string name) => new ExcelWorksheet(book.Worksheets.Add(name));
    }

    public class ExcelWorksheet
    {
        internal readonly IXLWorksheet Sheet;
        private readonly ExcelPictures pictures;
        internal ExcelWorksheet(IXLWorksheet sheet) { Sheet = sheet; pictures = new ExcelPictures(sheet); }
        public ExcelRows Rows => new ExcelRows(Sheet);
        public ExcelColumns Columns => new ExcelColumns(Sheet);
        public ExcelCells Cells => new ExcelCells(Sheet);
        public ExcelPictures Pictures => pictures;
    }

    public class ExcelRows
    {
        private readonly IXLWorksheet sheet;
        internal ExcelRows(IXLWorksheet sheet) { this.sheet = sheet; }
        public ExcelRow this[int index] => new ExcelRow(sheet.Row(index + 1));
    }

    public class ExcelRow
    {
        private readonly IXLRow row;
        internal ExcelRow(IXLRow row) { this.row = row; }
        public int Index => row.RowNumber() - 1;
        /// <summary>Row height in points.</summary>
        public double Height { get => row.Height; set => row.Height = value; }
        public ExcelCellStyle Style => new ExcelCellStyle(row.Style);
        public ExcelRowCells Cells => new ExcelRowCells(row);
        public void Autofit() { row.AdjustToContents(); }
    }

    public class ExcelRowCells
    {
        private readonly IXLRow row;
        internal ExcelRowCells(IXLRow row) { this.row = row; }
        public ExcelCell this[int column] => new ExcelCell(row.Cell(column + 1));
    }

    public class ExcelColumns
    {
        private readonly IXLWorksheet sheet;
        internal ExcelColumns(IXLWorksheet sheet) { this.sheet = sheet; }
        public ExcelColumn this[int index] => new ExcelColumn(sheet.Column(index + 1));
    }

    public class ExcelColumn
    {
        private const double PixelsPerCharacter = 7;
        private readonly IXLColumn column;
        internal ExcelColumn(IXLColumn column) { this.column = column; }
        /// <summary>Width in pixels (ClosedXML counts characters of about 7 pixels).</summary>
        public double Width { get => column.Width * PixelsPerCharacter; set => column.Width = value / PixelsPerCharacter; }
        public void Autofit() { column.AdjustToContents(); }
    }

    public class ExcelCells
    {
        private readonly IXLWorksheet sheet;
        internal ExcelCells(IXLWorksheet sheet) { this.sheet = sheet; }
        public ExcelCell this[int row, int column] => new ExcelCell(sheet.Cell(row + 1, column + 1));
        /// <summary>An A1 range such as "A1:H1".</summary>
        public ExcelRange this[string range] => new ExcelRange(sheet.Range(range));
    }

    public class ExcelRange
    {
        private readonly IXLRange range;
        internal ExcelRange(IXLRange range) { this.range = range; }
        public bool IsMerged
        {
            get => range.IsMerged();
            set { if (value) range.Merge(); else range.Unmerge(); }
        }
    }

    public class ExcelCell
    {
        private readonly IXLCell cell;
        internal ExcelCell(IXLCell cell) { this.cell = cell; }
        public int FirstRowIndex => cell.Address.RowNumber - 1;
        public int FirstColumIndex => cell.Address.ColumnNumber - 1;
        public ExcelCellStyle Style => new ExcelCellStyle(cell.Style);

        /// <summary>Text that reads as a number is stored as a number unless the cell has the text format.</summary>
        public object Value
        {
            get => cell.Value.ToString(CultureInfo.CurrentCulture);
            set
            {
                if (value is string s && cell.Style.NumberFormat.Format != DefinedFormats.Textual
                    && double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, out double d))
                    cell.Value = d;
                else
                    cell.Value = XLCellValue.FromObject(value, CultureInfo.CurrentCulture);
            }
        }

        public void SetBordersStyles(TypeOfBorderLine left, System.Drawing.Color leftColor, TypeOfBorderLine top, System.Drawing.Color topColor,
            TypeOfBorderLine right, System.Drawing.Color rightColor, TypeOfBorderLine bottom, System.Drawing.Color bottomColor)
        {
            var b = cell.Style.Border;
            b.LeftBorder = b.TopBorder = b.RightBorder = b.BottomBorder = XLBorderStyleValues.Thin;
            b.LeftBorderColor = XLColor.FromColor(leftColor);
            b.TopBorderColor = XLColor.FromColor(topColor);
            b.RightBorderColor = XLColor.FromColor(rightColor);
            b.BottomBorderColor = XLColor.FromColor(bottomColor);
        }
    }

    /// <summary>The style of one cell or of a whole row.</summary>
    public class ExcelCellStyle
    {
        private readonly IXLStyle style;
        internal ExcelCellStyle(IXLStyle style) { this.style = style; }

        public ExcelCellFont Font
        {
            get => new ExcelCellFont(style.Font);
            set { value.ApplyTo(style.Font); }
        }
        public bool WrapText { get => style.Alignment.WrapText; set => style.Alignment.WrapText = value; }
        public TypeOfHAlignment HorizontalAlignment
        {
            get => style.Alignment.Horizontal == XLAlignmentHorizontalValues.Right ? TypeOfHAlignment.Right
                : style.Alignment.Horizontal == XLAlignmentHorizontalValues.Center ? TypeOfHAlignment.Center : TypeOfHAlignment.Left;
            set => style.Alignment.Horizontal = value == TypeOfHAlignment.Right ? XLAlignmentHorizontalValues.Right
                : value == TypeOfHAlignment.Center ? XLAlignmentHorizontalValues.Center : XLAlignmentHorizontalValues.Left;
        }
        /// <summary>
        /// The getter answers Top for every cell, even one never set, which ClosedXML aligns at the
        /// bottom by default; the setter writes Top whatever it is given, as Top is the only value
        /// this enum has.
        /// </summary>
        public TypeOfVAlignment VerticalAlignment { get => TypeOfVAlignment.Top; set => style.Alignment.Vertical = XLAlignmentVerticalValues.Top; }
        /// <summary>A fully transparent colour leaves the cell unfilled.</summary>
        public System.Drawing.Color BackgroundColor
        {
            get => style.Fill.BackgroundColor.Color;
            set { if (value.A != 0) style.Fill.BackgroundColor = XLColor.FromColor(value); }
        }
        public string StringFormat { get => style.NumberFormat.Format; set => style.NumberFormat.Format = value; }
    }

    public class ExcelCellFont
    {
        private readonly string name;
        private readonly double size;
        private readonly System.Drawing.Color color;
        private bool bold;
        private readonly IXLFont target;

        public ExcelCellFont(string name, double size, System.Drawing.Color color)
        {
            this.name = name; this.size = size; this.color = color;
        }

        /// <summary>The font of a cell or row: changes go straight to it.</summary>
        internal ExcelCellFont(IXLFont target) { this.target = target; bold = target.Bold; }

        public bool Bold
        {
            get => bold;
            set { bold = value; if (target != null) target.Bold = value; }
        }

        internal void ApplyTo(IXLFont font)
        {
            if (!string.IsNullOrEmpty(name)) font.FontName = name;
            if (size > 0) font.FontSize = size;
            font.FontColor = XLColor.FromColor(color);
            font.Bold = bold;
        }
    }

    public class ExcelPictures
    {
        private readonly IXLWorksheet sheet;
        private readonly List<ExcelPicture> list = new List<ExcelPicture>();
        internal ExcelPictures(IXLWorksheet sheet) { this.sheet = sheet; }
        public int Count => list.Count;
        public ExcelPicture this[int index] => list[index];
        public ExcelPicture Add(string fileName)
        {
            var p = new ExcelPicture(sheet, sheet.AddPicture(fileName));
            list.Add(p);
            return p;
        }
    }

    public class ExcelPicture
    {
        private readonly IXLWorksheet sheet;
        private readonly IXLPicture picture;
        internal ExcelPicture(IXLWorksheet sheet, IXLPicture picture) { this.sheet = sheet; this.picture = picture; }
        public void SetPosition(int row, int column) { picture.MoveTo(sheet.Cell(row + 1, column + 1)); }
        /// <summary>Stretches the picture from the first cell to the second.</summary>
        public void SetPosition(int row1, int column1, int row2, int column2)
        {
            picture.MoveTo(sheet.Cell(row1 + 1, column1 + 1), sheet.Cell(row2 + 1, column2 + 1));
        }
    }
}
