// Stand-in for the GemBox.Spreadsheet library (a commercial library that cannot be had here):
// the members the Excel export calls, handing on to NPOI to read and write real .xls files.
// A workbook is kept as sheets of cells (value and style); LoadXls reads an existing file and
// SaveXls writes every sheet, with each cell's number format, font colour and weight.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace GemBox.Spreadsheet
{
    public static class SpreadsheetInfo
    {
        public static void SetLicense(string serialKey) { }
    }

    public class ExcelFile
    {
        public ExcelFile()
        {
            Worksheets = new ExcelWorksheetCollection();
        }

        public ExcelWorksheetCollection Worksheets { get; private set; }

        public void LoadXls(string fileName)
        {
            using (var stream = File.OpenRead(fileName))
            {
                var book = new HSSFWorkbook(stream);
                for (int s = 0; s < book.NumberOfSheets; s++)
                {
                    ISheet sheet = book.GetSheetAt(s);
                    ExcelWorksheet target = Worksheets.Add(sheet.SheetName);
                    foreach (IRow row in sheet)
                        foreach (ICell cell in row)
                        {
                            ExcelCell into = target.Cells[cell.RowIndex, cell.ColumnIndex];
                            into.Value = cell.CellType == CellType.Numeric ? (object)cell.NumericCellValue : cell.ToString();
                            IFont font = cell.CellStyle.GetFont(book);
                            into.Style.NumberFormat = cell.CellStyle.GetDataFormatString();
                            into.Style.Font.Weight = font.IsBold ? 700 : 400;
                            HSSFColor colour = book.GetCustomPalette().GetColor(font.Color);
                            if (colour != null)
                            {
                                byte[] rgb = colour.RGB;
                                into.Style.Font.Color = Color.FromArgb(rgb[0], rgb[1], rgb[2]);
                            }
                        }
                }
            }
        }

        public void SaveXls(string fileName)
        {
            var book = new HSSFWorkbook();
            var styles = new Dictionary<string, ICellStyle>();
            foreach (ExcelWorksheet worksheet in Worksheets)
            {
                ISheet sheet = book.CreateSheet(worksheet.Name);
                foreach (var entry in worksheet.Cells.Used)
                {
                    IRow row = sheet.GetRow(entry.Key.Item1) ?? sheet.CreateRow(entry.Key.Item1);
                    ICell cell = row.CreateCell(entry.Key.Item2);
                    object value = entry.Value.Value;
                    if (value is string || value == null)
                        cell.SetCellValue((string)value);
                    else
                        cell.SetCellValue(Convert.ToDouble(value));
                    cell.CellStyle = StyleFor(book, styles, entry.Value.Style);
                }
            }
            using (var stream = File.Create(fileName))
                book.Write(stream);
        }

        private static ICellStyle StyleFor(HSSFWorkbook book, Dictionary<string, ICellStyle> styles, CellStyle style)
        {
            string key = style.NumberFormat + "|" + style.Font.Color.ToArgb() + "|" + style.Font.Weight;
            ICellStyle made;
            if (styles.TryGetValue(key, out made))
                return made;
            made = book.CreateCellStyle();
            if (!string.IsNullOrEmpty(style.NumberFormat))
                made.DataFormat = book.CreateDataFormat().GetFormat(style.NumberFormat);
            IFont font = book.CreateFont();
            Color c = style.Font.Color;
            font.Color = book.GetCustomPalette().FindSimilarColor(c.R, c.G, c.B).Indexed;
            font.IsBold = style.Font.Weight >= 700;
            made.SetFont(font);
            styles[key] = made;
            return made;
        }
    }

    public class ExcelWorksheetCollection : IEnumerable<ExcelWorksheet>
    {
        private readonly List<ExcelWorksheet> sheets = new List<ExcelWorksheet>();

        public ExcelWorksheet Add(string name)
        {
            var sheet = new ExcelWorksheet { Name = name };
            sheets.Add(sheet);
            return sheet;
        }

        public IEnumerator<ExcelWorksheet> GetEnumerator()
        {
            return sheets.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    public class ExcelWorksheet
    {
        public ExcelWorksheet()
        {
            Cells = new CellRange();
        }

        public string Name { get; set; }
        public CellRange Cells { get; private set; }
    }

    /// <summary>The cells of a sheet, zero-based (row, column) or by an A1 name.</summary>
    public class CellRange
    {
        internal readonly SortedDictionary<Tuple<int, int>, ExcelCell> Used = new SortedDictionary<Tuple<int, int>, ExcelCell>();

        public ExcelCell this[int row, int column]
        {
            get
            {
                var key = Tuple.Create(row, column);
                ExcelCell cell;
                if (!Used.TryGetValue(key, out cell))
                    Used[key] = cell = new ExcelCell();
                return cell;
            }
        }

        public ExcelCell this[string name]
        {
            get
            {
                var reference = new CellReference(name);
                return this[reference.Row, reference.Col];
            }
        }
    }

    public class ExcelCell
    {
        private CellStyle style;

        public object Value { get; set; }

        public CellStyle Style
        {
            get { return style ?? (style = new CellStyle()); }
            set { style = value; }
        }
    }

    public class CellStyle
    {
        public CellStyle()
        {
            Font = new ExcelFont();
        }

        public string NumberFormat { get; set; }
        public ExcelFont Font { get; private set; }
    }

    public class ExcelFont
    {
        public ExcelFont()
        {
            Color = Color.Black;
            Weight = 400;
        }

        public Color Color { get; set; }
        public int Weight { get; set; }
    }
}
