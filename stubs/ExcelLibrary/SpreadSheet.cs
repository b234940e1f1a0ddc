// Stand-in for ExcelLibrary's spreadsheet API: workbooks of sheets of cells, read and written as .xls through NPOI.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;

namespace ExcelLibrary.SpreadSheet
{
    /// <summary>A cell's value with its number format ("0.00", "dd/mm/yyyy"...).</summary>
    public class Cell
    {
        public static readonly Cell EmptyCell = new Cell(null);

        public Cell(object value)
        {
            Value = value;
        }

        public Cell(object value, string formatString) : this(value)
        {
            FormatString = formatString ?? string.Empty;
        }

        public object Value { get; set; }
        public string FormatString { get; set; } = string.Empty;
        public bool IsEmpty => Value == null || (Value is string s && s.Length == 0);

        public string StringValue => Value == null ? string.Empty
            : Value is IFormattable f ? f.ToString(null, CultureInfo.CurrentCulture) : Value.ToString();


        public override string ToString() => StringValue;
    }

    /// <summary>The cells of one row, by column index.</summary>
    public class Row
    {
        internal readonly SortedDictionary<int, Cell> Cells = new SortedDictionary<int, Cell>();

        public int FirstColIndex => Cells.Count == 0 ? 0 : Cells.Keys.First();
        public int LastColIndex => Cells.Count == 0 ? -1 : Cells.Keys.Last();

        /// <summary>The cell at the column; an empty cell where there is none.</summary>
        public Cell GetCell(int colIndex) => Cells.TryGetValue(colIndex, out var c) ? c : Cell.EmptyCell;

        public void SetCell(int colIndex, Cell cell) => Cells[colIndex] = cell;
    }

    /// <summary>The rows of a sheet by row index; a missing row reads as empty.</summary>
    public class RowCollection
    {
        internal readonly SortedDictionary<int, Row> Rows = new SortedDictionary<int, Row>();

        public Row this[int rowIndex] => Rows.TryGetValue(rowIndex, out var r) ? r : new Row();

        /// <summary>Rows up to the last one that holds a cell.</summary>
        public int Count => Rows.Count == 0 ? 0 : Rows.Keys.Last() + 1;

        public bool ContainsKey(int rowIndex) => Rows.ContainsKey(rowIndex);
    }

    /// <summary>A sheet's cells by (row, column).</summary>
    public class CellCollection
    {
        public RowCollection Rows { get; } = new RowCollection();

        public Cell this[int row, int col]
        {
            get => Rows[row].GetCell(col);
            set
            {
                if (!Rows.Rows.TryGetValue(row, out var r)) Rows.Rows[row] = r = new Row();
                r.SetCell(col, value);
            }
        }

        public int FirstColIndex => Rows.Rows.Count == 0 ? 0 : Rows.Rows.Values.Min(r => r.FirstColIndex);
        public int LastColIndex => Rows.Rows.Count == 0 ? -1 : Rows.Rows.Values.Max(r => r.LastColIndex);
    }

    public class Worksheet
    {
        public Worksheet(string name)
        {
            Name = name;
        }

        public string Name { get; set; }
        public CellCollection Cells { get; } = new CellCollection();
    }

    /// <summary>A workbook: its sheets, loaded from or saved to an .xls (or .xlsx) file.</summary>
    public class Workbook
    {
        public List<Worksheet> Worksheets { get; } = new List<Worksheet>();

        public static Workbook Load(string file)
        {
            using (var fs = File.OpenRead(file)) return Load(fs);
        }

        public static Workbook Load(Stream stream)
        {
            var book = new Workbook();
            IWorkbook wb = WorkbookFactory.Create(stream);
            for (int s = 0; s < wb.NumberOfSheets; s++)
            {
                var sheet = wb.GetSheetAt(s);
                var ws = new Worksheet(sheet.SheetName);
                for (int r = sheet.FirstRowNum; r <= sheet.LastRowNum; r++)
                {
                    var row = sheet.GetRow(r);
                    if (row == null) continue;
                    foreach (var cell in row.Cells)
                    {
                        object v = Read(cell, cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType);
                        if (v != null) ws.Cells[r, cell.ColumnIndex] = new Cell(v, cell.CellStyle?.GetDataFormatString());
                    }
                }
                book.Worksheets.Add(ws);
            }
            return book;
        }

        private static object Read(ICell cell, CellType type)
        {
            switch (type)
            {
                case CellType.Numeric:
                    return DateUtil.IsCellDateFormatted(cell) ? (object)cell.DateCellValue : cell.NumericCellValue;
                case CellType.String: return cell.StringCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                default: return null;
            }
        }

        public void Save(string file)
        {
            using (var fs = File.Create(file)) Save(fs);
        }

        public void Save(Stream stream)
        {
            var wb = new HSSFWorkbook();
            var formats = new Dictionary<string, ICellStyle>();
            foreach (var ws in Worksheets)
            {
                var sheet = wb.CreateSheet(ws.Name);
                foreach (var rowEntry in ws.Cells.Rows.Rows)
                {
                    var row = sheet.CreateRow(rowEntry.Key);
                    foreach (var cellEntry in rowEntry.Value.Cells)
                    {
                        var c = row.CreateCell(cellEntry.Key);
                        var v = cellEntry.Value.Value;
                        switch (v)
                        {
                            case null: break;
                            case DateTime d: c.SetCellValue(d); break;
                            case bool b: c.SetCellValue(b); break;
                            case string str: c.SetCellValue(str); break;
                            case IConvertible n when !(v is char): c.SetCellValue(n.ToDouble(CultureInfo.InvariantCulture)); break;
                            default: c.SetCellValue(v.ToString()); break;
                        }
                        string f = cellEntry.Value.FormatString;
                        if (!string.IsNullOrEmpty(f))
                        {
                            if (!formats.TryGetValue(f, out var style))
                            {
                                style = wb.CreateCellStyle();
                                style.DataFormat = wb.CreateDataFormat().GetFormat(f);
                                formats[f] = style;
                            }
                            c.CellStyle = style;
                        }
                    }
                }
            }
            wb.Write(stream);
        }
    }
}
