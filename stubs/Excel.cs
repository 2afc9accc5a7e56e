// Stand-in for Excel's automation library (Microsoft.Office.Interop.Excel and
// Microsoft.Office.Core.MsoTriState). Excel is a host program that cannot be had here, so these
// types carry only the members that SELTARIA.COMN.ExcelInfo calls, and hand the real work of
// reading and writing .xlsx/.xls files to NPOI. The printer is a device: PrintOut writes what
// would be printed (the sheet's name and its filled cells' text, row by row) to standard output.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Core
{
    public enum MsoTriState { msoTrue = -1, msoFalse = 0 }
}

namespace Microsoft.Office.Interop.Excel
{
    public enum Constants { xlCenter = -4108, xlLeft = -4131, xlRight = -4152, xlTop = -4160, xlBottom = -4107 }
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignLeft = -4131, xlHAlignRight = -4152 }
    public enum XlInsertShiftDirection { xlShiftToRight = -4161, xlShiftDown = -4121 }
    public enum XlDeleteShiftDirection { xlShiftToLeft = -4159, xlShiftUp = -4162 }
    public enum XlSaveAsAccessMode { xlNoChange = 1 }
    public enum XlFileFormat
    {
        xlCSV = 6, xlExcel9795 = 43, xlExcel8 = 56, xlOpenXMLWorkbook = 51,
        xlOpenXMLWorkbookMacroEnabled = 52, xlUnicodeText = 42, xlWorkbookNormal = -4143
    }

    public class Application
    {
        public Application() { Workbooks = new Workbooks(); }
        public Workbooks Workbooks { get; }
        /// <summary>
        /// Always "16.0" here; Excel reports the version of the installed program.
        /// </summary>
        public string Version { get { return "16.0"; } }
        /// <summary>
        /// DisplayAlerts, Visible and UserControl only store their values here, while in Excel
        /// Visible shows or hides the window and DisplayAlerts silences prompts.
        /// </summary>
        public bool DisplayAlerts { get; set; }
        public bool Visible { get; set; }
        public bool UserControl { get; set; }
        /// <summary>
        /// Empty here; Excel's Quit shuts the Excel application down.
        /// </summary>
        public void Quit() { }
    }

    public class Workbooks
    {
        internal Workbooks() { }

        /// <summary>
        /// Only Filename is used, and ReadOnly, Password and the rest are ignored, whereas Excel
        /// honours them, for instance opening a protected file with Password.
        /// </summary>
        public Workbook Open(string Filename, object UpdateLinks, object ReadOnly, object Format, object Password,
            object WriteResPassword, object IgnoreReadOnlyRecommended, object Origin, object Delimiter, object Editable,
            object Notify, object Converter, object AddToMru, object Local, object CorruptLoad)
        {
            return new Workbook(WorkbookFactory.Create(new MemoryStream(File.ReadAllBytes(Filename))));
        }

        /// <summary>
        /// Template is ignored and the book always gets one sheet named Sheet1; in Excel a file
        /// name passed as Template makes the new book from that file.
        /// </summary>
        public Workbook Add(object Template)
        {
            IWorkbook book = new XSSFWorkbook();
            book.CreateSheet("Sheet1");
            return new Workbook(book);
        }
    }

    public class Workbook
    {
        internal readonly IWorkbook Book;
        internal Workbook(IWorkbook book) { Book = book; }
        public Sheets Sheets { get { return new Sheets(this); } }
        public Sheets Worksheets { get { return new Sheets(this); } }

        /// <summary>
        /// Password, CreateBackup, TextCodepage and the other options are ignored; only Filename
        /// and FileFormat steer the save, while Excel applies them.
        /// </summary>
        public void SaveAs(object Filename, object FileFormat, object Password, object WriteResPassword,
            object ReadOnlyRecommended, object CreateBackup, XlSaveAsAccessMode AccessMode, object ConflictResolution,
            object AddToMru, object TextCodepage, object TextVisualLayout, object Local)
        {
            // The book stays the one in use, as in Excel: another file family gets a converted copy.
            string path = (string)Filename;
            IWorkbook output;
            switch ((XlFileFormat)FileFormat)
            {
                case XlFileFormat.xlCSV:
                    WriteText(path, ",", Encoding.GetEncoding("shift_jis"));
                    return;
                case XlFileFormat.xlUnicodeText:
                    WriteText(path, "\t", Encoding.Unicode);
                    return;
                case XlFileFormat.xlOpenXMLWorkbook:
                case XlFileFormat.xlOpenXMLWorkbookMacroEnabled:
                    XSSFWorkbook x = Book as XSSFWorkbook ?? (XSSFWorkbook)CopyBook(Book, new XSSFWorkbook());
                    x.WorkbookType = (XlFileFormat)FileFormat == XlFileFormat.xlOpenXMLWorkbook ? XSSFWorkbookType.XLSX : XSSFWorkbookType.XLSM;
                    output = x;
                    break;
                default:
                    output = Book is HSSFWorkbook ? Book : CopyBook(Book, new HSSFWorkbook());
                    break;
            }
            using (FileStream fs = new FileStream(path, FileMode.Create, FileAccess.Write))
            {
                output.Write(fs, true);
            }
        }

        public void Close(object SaveChanges, object Filename, object RouteWorkbook)
        {
            // Only a true SaveChanges does anything, and the book is never released. Excel closes
            // the book in every case, and with SaveChanges missing it may ask the user whether to
            // save.
            if (SaveChanges is bool save && save)
            {
                string path = (string)Filename;
                string ext = Path.GetExtension(path).ToLower();
                XlFileFormat fmt = ext == ".xls" ? XlFileFormat.xlExcel8 : ext == ".xlsm" ? XlFileFormat.xlOpenXMLWorkbookMacroEnabled : XlFileFormat.xlOpenXMLWorkbook;
                SaveAs(path, fmt, null, null, null, null, XlSaveAsAccessMode.xlNoChange, null, null, null, null, null);
            }
        }

        /// <summary>Text formats hold the active sheet's cells as they are shown.</summary>
        private void WriteText(string path, string separator, Encoding encoding)
        {
            ISheet sheet = Book.GetSheetAt(Book.ActiveSheetIndex);
            DataFormatter formatter = new DataFormatter();
            StringBuilder sb = new StringBuilder();
            for (int r = 0; r <= sheet.LastRowNum; r++)
            {
                IRow row = sheet.GetRow(r);
                int last = row == null ? 0 : Math.Max((int)row.LastCellNum, 0);
                sb.Append(string.Join(separator, Enumerable.Range(0, last).Select(c => Quote(formatter.FormatCellValue(row.GetCell(c)), separator))));
                sb.Append("\r\n");
            }
            File.WriteAllText(path, sb.ToString(), encoding);
        }

        /// <summary>In csv a value holding a comma, a quote or a line break is quoted and its quotes doubled, as Excel does.</summary>
        private static string Quote(string text, string separator)
        {
            return separator == "," && text.IndexOfAny(new[] { ',', '"', '\n' }) >= 0 ? "\"" + text.Replace("\"", "\"\"") + "\"" : text;
        }

        /// <summary>
        /// Rebuilds a workbook in another file family: values, formulas, row heights, column
        /// widths, merged cells, page breaks, the tab colour into .xls, and the formats that
        /// ExcelInfo sets (alignment, border and fill, in the nearest palette colour for .xls).
        /// </summary>
        private static IWorkbook CopyBook(IWorkbook src, IWorkbook dst)
        {
            Dictionary<short, ICellStyle> styles = new Dictionary<short, ICellStyle>();
            for (int i = 0; i < src.NumberOfSheets; i++)
            {
                ISheet s = src.GetSheetAt(i);
                ISheet d = dst.CreateSheet(s.SheetName);
                int lastCol = 0;
                foreach (IRow r in s)
                {
                    IRow dr = d.CreateRow(r.RowNum);
                    dr.Height = r.Height;
                    lastCol = Math.Max(lastCol, (int)r.LastCellNum);
                    foreach (ICell c in r)
                    {
                        ICell dc = dr.CreateCell(c.ColumnIndex);
                        Range.CopyCell(c, dc);
                        if (!styles.ContainsKey(c.CellStyle.Index))
                        {
                            styles[c.CellStyle.Index] = CopyStyle(src, c.CellStyle, dst);
                        }
                        dc.CellStyle = styles[c.CellStyle.Index];
                    }
                }
                for (int c = 0; c < lastCol; c++)
                {
                    d.SetColumnWidth(c, s.GetColumnWidth(c));
                }
                for (int m = 0; m < s.NumMergedRegions; m++)
                {
                    d.AddMergedRegion(s.GetMergedRegion(m));
                }
                foreach (int b in s.RowBreaks)
                {
                    d.SetRowBreak(b);
                }
                if (s is XSSFSheet xs && xs.TabColor != null && d is HSSFSheet)
                {
                    d.TabColorIndex = Paint.Index(dst, xs.TabColor.RGB);
                }
            }
            dst.SetActiveSheet(src.ActiveSheetIndex);
            return dst;
        }

        private static ICellStyle CopyStyle(IWorkbook src, ICellStyle s, IWorkbook dst)
        {
            ICellStyle d = dst.CreateCellStyle();
            d.Alignment = s.Alignment;
            d.VerticalAlignment = s.VerticalAlignment;
            d.BorderTop = s.BorderTop; d.BorderBottom = s.BorderBottom; d.BorderLeft = s.BorderLeft; d.BorderRight = s.BorderRight;
            byte[] line = Paint.RgbOf(src, s, true), fill = Paint.RgbOf(src, s, false);
            if (line != null && s.BorderTop != BorderStyle.None) { Paint.Set(dst, d, line, true); }
            if (fill != null && s.FillPattern == FillPattern.SolidForeground) { Paint.Set(dst, d, fill, false); }
            return d;
        }
    }

    public class Sheets : IEnumerable
    {
        private readonly Workbook book;
        internal Sheets(Workbook book) { this.book = book; }
        public int Count { get { return book.Book.NumberOfSheets; } }

        /// <summary>A one-based position or a sheet name.</summary>
        public object this[object Index]
        {
            get
            {
                ISheet sheet = Index is string name ? book.Book.GetSheet(name) : book.Book.GetSheetAt(Convert.ToInt32(Index) - 1);
                // A missing name or position throws ArgumentException here, whereas Excel raises a
                // COMException.
                if (sheet == null) { throw new ArgumentException("シートがありません: " + Index); }
                return new Worksheet(book, sheet);
            }
        }

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < Count; i++) { yield return this[i + 1]; }
        }

        /// <summary>Adds a sheet before Before, after After, or else before the active sheet.</summary>
        public object Add(object Before, object After, object Count, object Type)
        {
            // Count and Type are ignored, so exactly one worksheet is added, whereas Excel adds
            // Count sheets of the given Type.
            IWorkbook wb = book.Book;
            int pos = After is Worksheet a ? a.Index + 1 : Before is Worksheet b ? b.Index : wb.ActiveSheetIndex;
            int n = wb.NumberOfSheets + 1;
            while (wb.GetSheet("Sheet" + n) != null) { n++; }
            ISheet sheet = wb.CreateSheet("Sheet" + n);
            wb.SetSheetOrder(sheet.SheetName, pos);
            return new Worksheet(book, sheet);
        }
    }

    public interface _Worksheet
    {
        string Name { get; set; }
        Range Cells { get; }
        RangeIndexer Range { get; }
        Tab Tab { get; }
        HPageBreaks HPageBreaks { get; }
        Shapes Shapes { get; }
        void Select(object Replace);
        void Delete();
        void Copy(object Before, object After);
        void PrintOut(object From, object To, object Copies, object Preview, object ActivePrinter, object PrintToFile, object Collate, object PrToFileName);
    }

    public class Worksheet : _Worksheet
    {
        internal readonly Workbook Book;
        internal readonly ISheet Sheet;
        internal Worksheet(Workbook book, ISheet sheet) { Book = book; Sheet = sheet; }
        internal int Index { get { return Book.Book.GetSheetIndex(Sheet); } }
        internal int MaxRow { get { return Book.Book.SpreadsheetVersion.MaxRows; } }
        internal int MaxCol { get { return Book.Book.SpreadsheetVersion.MaxColumns; } }

        public string Name
        {
            get { return Sheet.SheetName; }
            set { Book.Book.SetSheetName(Index, value); }
        }
        public Range Cells { get { return new Range(this, 1, 1, MaxRow, MaxCol); } }
        public RangeIndexer Range { get { return new RangeIndexer(this); } }
        public Tab Tab { get { return new Tab(this); } }
        public HPageBreaks HPageBreaks { get { return new HPageBreaks(this); } }
        public Shapes Shapes { get { return new Shapes(this); } }

        /// <summary>
        /// Replace is ignored and the sheet simply becomes the active one; in Excel, Replace false
        /// adds it to the current selection.
        /// </summary>
        public void Select(object Replace) { Book.Book.SetActiveSheet(Index); }
        public void Delete() { Book.Book.RemoveSheetAt(Index); }

        public void Copy(object Before, object After)
        {
            ISheet copy = Book.Book.CloneSheet(Index);
            // Before or After must be given here, while Excel puts the copy into a new workbook
            // when both are missing.
            int pos = After is Worksheet a ? a.Index + 1 : ((Worksheet)Before).Index;
            Book.Book.SetSheetOrder(copy.SheetName, pos);
        }

        public void PrintOut(object From, object To, object Copies, object Preview, object ActivePrinter, object PrintToFile, object Collate, object PrToFileName)
        {
            DataFormatter formatter = new DataFormatter();
            Console.WriteLine("[PrintOut] " + Name);
            foreach (IRow row in Sheet)
            {
                string line = string.Join(" ", row.Cells.Select(c => formatter.FormatCellValue(c)).Where(t => t != ""));
                if (line != "") { Console.WriteLine((row.RowNum + 1) + ": " + line); }
            }
        }
    }

    /// <summary>Gives Range["A1"], Range["B6:EC6"] and Range[cell1, cell2] on one sheet.</summary>
    public class RangeIndexer
    {
        private readonly Worksheet sheet;
        internal RangeIndexer(Worksheet sheet) { this.sheet = sheet; }

        public Range this[object Cell1, object Cell2 = null]
        {
            get
            {
                Range a = Parse(Cell1);
                Range b = Cell2 == null || Cell2 == Type.Missing ? a : Parse(Cell2);
                return new Range(sheet, Math.Min(a.Row1, b.Row1), Math.Min(a.Col1, b.Col1), Math.Max(a.Row2, b.Row2), Math.Max(a.Col2, b.Col2));
            }
        }

        private Range Parse(object cell)
        {
            if (cell is Range r) { return r; }
            string text = (string)cell;
            CellRangeAddress area = text.Contains(":") ? CellRangeAddress.ValueOf(text) : null;
            if (area != null) { return new Range(sheet, area.FirstRow + 1, area.FirstColumn + 1, area.LastRow + 1, area.LastColumn + 1); }
            CellReference cr = new CellReference(text);
            return new Range(sheet, cr.Row + 1, cr.Col + 1, cr.Row + 1, cr.Col + 1);
        }
    }

    /// <summary>A block of cells, one-based and inclusive, on one sheet.</summary>
    public class Range
    {
        internal readonly Worksheet Sheet;
        internal readonly int Row1, Col1, Row2, Col2;
        internal Range(Worksheet sheet, int row1, int col1, int row2, int col2)
        {
            Sheet = sheet; Row1 = row1; Col1 = col1; Row2 = row2; Col2 = col2;
        }
        private ISheet S { get { return Sheet.Sheet; } }
        private bool WholeRows { get { return Col1 == 1 && Col2 == Sheet.MaxCol; } }
        private bool WholeColumns { get { return Row1 == 1 && Row2 == Sheet.MaxRow; } }

        /// <summary>A cell counted from this range's top-left.</summary>
        public object this[object RowIndex, object ColumnIndex]
        {
            get
            {
                int r = Convert.ToInt32(RowIndex), c = Convert.ToInt32(ColumnIndex);
                return new Range(Sheet, Row1 + r - 1, Col1 + c - 1, Row1 + r - 1, Col1 + c - 1);
            }
        }

        public Range Cells { get { return this; } }
        public Range Columns { get { return this; } }
        public Range EntireRow { get { return new Range(Sheet, Row1, 1, Row2, Sheet.MaxCol); } }
        public Range EntireColumn { get { return new Range(Sheet, 1, Col1, Sheet.MaxRow, Col2); } }
        public Borders Borders { get { return new Borders(this); } }
        public Interior Interior { get { return new Interior(this); } }

        public object Value
        {
            get { return Read(true); }
            set { Write(value); }
        }

        public object Value2
        {
            get { return Read(false); }
            set { Write(value); }
        }

        public object HorizontalAlignment
        {
            set
            {
                int v = Convert.ToInt32(value);
                NPOI.SS.UserModel.HorizontalAlignment h = v == (int)Constants.xlCenter ? NPOI.SS.UserModel.HorizontalAlignment.Center
                    : v == (int)Constants.xlRight ? NPOI.SS.UserModel.HorizontalAlignment.Right : NPOI.SS.UserModel.HorizontalAlignment.Left;
                Restyle(st => st.Alignment = h);
            }
        }

        public object VerticalAlignment
        {
            set
            {
                int v = Convert.ToInt32(value);
                NPOI.SS.UserModel.VerticalAlignment a = v == (int)Constants.xlCenter ? NPOI.SS.UserModel.VerticalAlignment.Center
                    : v == (int)Constants.xlTop ? NPOI.SS.UserModel.VerticalAlignment.Top : NPOI.SS.UserModel.VerticalAlignment.Bottom;
                Restyle(st => st.VerticalAlignment = a);
            }
        }

        public object RowHeight
        {
            set
            {
                for (int r = Row1; r <= Row2; r++) { Row(r, true).HeightInPoints = Convert.ToSingle(value); }
            }
        }

        public object ColumnWidth
        {
            set
            {
                for (int c = Col1; c <= Col2; c++) { S.SetColumnWidth(c - 1, (int)(Convert.ToDouble(value) * 256)); }
            }
        }

        /// <summary>Distance in points from the sheet's left edge.</summary>
        public object Left { get { return Enumerable.Range(0, Col1 - 1).Sum(c => (double)S.GetColumnWidthInPixels(c) * 0.75); } }

        /// <summary>Distance in points from the sheet's top edge.</summary>
        public object Top { get { return Enumerable.Range(1, Row1 - 1).Sum(r => (double)(Row(r, false)?.HeightInPoints ?? S.DefaultRowHeightInPoints)); } }

        public object Merge(object Across)
        {
            // Across is ignored, so the whole block becomes one merged area, whereas Excel with
            // Across true merges each row separately.
            return S.AddMergedRegion(new CellRangeAddress(Row1 - 1, Row2 - 1, Col1 - 1, Col2 - 1));
        }

        public object Select()
        {
            Sheet.Select(null);
            S.ActiveCell = new CellAddress(Row1 - 1, Col1 - 1);
            return true;
        }

        /// <summary>Whole columns move right; anything else moves the rows down.</summary>
        public object Insert(object Shift, object CopyOrigin)
        {
            // Shift and CopyOrigin are ignored. A range that is not whole columns shifts every row
            // from Row1 down by its height, while Excel moves only the range's own cells in the
            // Shift direction.
            if (WholeColumns)
            {
                int n = Col2 - Col1 + 1;
                foreach (IRow row in S)
                {
                    for (int c = row.LastCellNum - 1; c >= Col1 - 1; c--)
                    {
                        ICell src = row.GetCell(c);
                        if (src == null) { continue; }
                        ICell dst = row.CreateCell(c + n);
                        CopyCell(src, dst);
                        dst.CellStyle = src.CellStyle;
                        row.RemoveCell(src);
                    }
                }
            }
            else if (Row1 - 1 <= S.LastRowNum)
            {
                S.ShiftRows(Row1 - 1, S.LastRowNum, Row2 - Row1 + 1);
            }
            return true;
        }

        /// <summary>Deletes the range's rows and moves the rows below up.</summary>
        public object Delete(object Shift)
        {
            // Shift is ignored and whole rows are removed, whereas Excel removes only the range's
            // cells and moves the neighbours left or up as Shift says.
            int n = Row2 - Row1 + 1;
            for (int m = S.NumMergedRegions - 1; m >= 0; m--)
            {
                CellRangeAddress area = S.GetMergedRegion(m);
                if (area.FirstRow >= Row1 - 1 && area.LastRow <= Row2 - 1) { S.RemoveMergedRegion(m); }
            }
            for (int r = Row1; r <= Math.Min(Row2, S.LastRowNum + 1); r++)
            {
                IRow row = Row(r, false);
                if (row != null) { S.RemoveRow(row); }
            }
            if (Row2 <= S.LastRowNum)
            {
                S.ShiftRows(Row2, S.LastRowNum, -n);
            }
            return true;
        }

        /// <summary>Columns are sized to their text; rows go back to the height that fits one line.</summary>
        public object AutoFit()
        {
            // Excel fits each row to its tallest content, wrapped text included; here a row only
            // returns to the default height.
            if (WholeColumns)
            {
                for (int c = Col1; c <= Col2; c++) { S.AutoSizeColumn(c - 1); }
            }
            else
            {
                for (int r = Row1; r <= Row2; r++)
                {
                    IRow row = Row(r, false);
                    if (row != null) { row.Height = -1; }
                }
            }
            return true;
        }

        /// <summary>Copies the cells (values and formats) and merged areas to Destination's top-left.</summary>
        public object Copy(object Destination)
        {
            // Destination is required here; Excel's Copy without it puts the range on the
            // clipboard.
            Range dest = (Range)Destination;
            int dr = dest.Row1 - Row1, dc = dest.Col1 - Col1;
            foreach (Tuple<int, int> rc in Each(false))
            {
                ICell src = Row(rc.Item1, false)?.GetCell(rc.Item2 - 1);
                IRow target = Row(rc.Item1 + dr, src != null);
                if (src == null)
                {
                    ICell old = target?.GetCell(rc.Item2 + dc - 1);
                    if (old != null) { target.RemoveCell(old); }
                    continue;
                }
                ICell dst = target.GetCell(rc.Item2 + dc - 1) ?? target.CreateCell(rc.Item2 + dc - 1);
                CopyCell(src, dst);
                dst.CellStyle = src.CellStyle;
            }
            for (int m = 0; m < S.NumMergedRegions; m++)
            {
                CellRangeAddress a = S.GetMergedRegion(m);
                if (a.FirstRow >= Row1 - 1 && a.LastRow <= Row2 - 1 && a.FirstColumn >= Col1 - 1 && a.LastColumn <= Col2 - 1)
                {
                    dest.Sheet.Sheet.AddMergedRegion(new CellRangeAddress(a.FirstRow + dr, a.LastRow + dr, a.FirstColumn + dc, a.LastColumn + dc));
                }
            }
            return true;
        }

        internal static void CopyCell(ICell src, ICell dst)
        {
            switch (src.CellType)
            {
                case CellType.String: dst.SetCellValue(src.StringCellValue); break;
                case CellType.Numeric: dst.SetCellValue(src.NumericCellValue); break;
                case CellType.Boolean: dst.SetCellValue(src.BooleanCellValue); break;
                case CellType.Formula: dst.SetCellFormula(src.CellFormula); break;
                default: dst.SetBlank(); break;
            }
        }

        internal IRow Row(int row, bool create)
        {
            IRow r = S.GetRow(row - 1);
            return r == null && create ? S.CreateRow(row - 1) : r;
        }

        internal ICell Cell(int row, int col)
        {
            IRow r = Row(row, true);
            return r.GetCell(col - 1) ?? r.CreateCell(col - 1);
        }

        /// <summary>Row and column pairs in the range; whole rows or columns stop at the used area.</summary>
        internal IEnumerable<Tuple<int, int>> Each(bool create)
        {
            int lastRow = WholeColumns ? S.LastRowNum + 1 : Row2;
            for (int r = Row1; r <= lastRow; r++)
            {
                IRow row = Row(r, false);
                int lastCol = WholeRows ? (row == null ? 0 : (int)row.LastCellNum) : Col2;
                for (int c = Col1; c <= lastCol; c++)
                {
                    yield return Tuple.Create(r, c);
                }
            }
        }

        /// <summary>Gives each cell its own copy of its style with one change made.</summary>
        internal void Restyle(Action<ICellStyle> change)
        {
            foreach (Tuple<int, int> rc in Each(true).ToList())
            {
                ICell cell = Cell(rc.Item1, rc.Item2);
                ICellStyle st = Sheet.Book.Book.CreateCellStyle();
                st.CloneStyleFrom(cell.CellStyle);
                change(st);
                cell.CellStyle = st;
            }
        }

        private object Read(bool dates)
        {
            if (Row1 == Row2 && Col1 == Col2) { return ReadCell(Row(Row1, false)?.GetCell(Col1 - 1), dates); }
            object[,] values = new object[Row2 - Row1 + 1, Col2 - Col1 + 1];
            foreach (Tuple<int, int> rc in Each(false))
            {
                values[rc.Item1 - Row1, rc.Item2 - Col1] = ReadCell(Row(rc.Item1, false)?.GetCell(rc.Item2 - 1), dates);
            }
            return values;
        }

        private static object ReadCell(ICell cell, bool dates)
        {
            if (cell == null) { return null; }
            CellType type = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
            switch (type)
            {
                case CellType.String: return cell.StringCellValue == "" ? null : cell.StringCellValue;
                case CellType.Numeric:
                    if (dates && DateUtil.IsCellDateFormatted(cell)) { return cell.DateCellValue; }
                    return cell.NumericCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                default: return null;
            }
        }

        private void Write(object value)
        {
            Array block = value as Array;
            foreach (Tuple<int, int> rc in Each(true).ToList())
            {
                object v = block == null ? value : block.GetValue(rc.Item1 - Row1 + block.GetLowerBound(0), rc.Item2 - Col1 + block.GetLowerBound(1));
                ICell cell = Cell(rc.Item1, rc.Item2);
                if (v == null || (v is string s && s == "")) { cell.SetBlank(); }
                else if (v is string text) { cell.SetCellValue(text); }
                else if (v is bool b) { cell.SetCellValue(b); }
                else if (v is DateTime d) { cell.SetCellValue(d); }
                else { cell.SetCellValue(Convert.ToDouble(v)); }
            }
        }
    }

    public class Borders
    {
        private readonly Range range;
        internal Borders(Range range) { this.range = range; }

        /// <summary>Draws thin borders on all four sides of each cell in an OLE (BGR) colour.</summary>
        public object Color
        {
            set
            {
                range.Restyle(st =>
                {
                    st.BorderTop = st.BorderBottom = st.BorderLeft = st.BorderRight = BorderStyle.Thin;
                    Paint.Set(range.Sheet.Book.Book, st, Paint.Rgb(Convert.ToInt32(value)), true);
                });
            }
        }
    }

    public class Interior
    {
        private readonly Range range;
        internal Interior(Range range) { this.range = range; }

        /// <summary>Fills each cell solid in an OLE (BGR) colour.</summary>
        public object Color
        {
            set { range.Restyle(st => Paint.Set(range.Sheet.Book.Book, st, Paint.Rgb(Convert.ToInt32(value)), false)); }
        }
    }

    internal static class Paint
    {
        internal static byte[] Rgb(int ole)
        {
            return new byte[] { (byte)(ole & 0xFF), (byte)((ole >> 8) & 0xFF), (byte)((ole >> 16) & 0xFF) };
        }

        /// <summary>The nearest colour of an .xls book's palette.</summary>
        internal static short Index(IWorkbook book, byte[] rgb)
        {
            return ((HSSFWorkbook)book).GetCustomPalette().FindSimilarColor(rgb[0], rgb[1], rgb[2]).Indexed;
        }

        /// <summary>A style's top border or fill colour as RGB; null where it has none.</summary>
        internal static byte[] RgbOf(IWorkbook book, ICellStyle st, bool border)
        {
            if (st is XSSFCellStyle x) { return (border ? x.TopBorderXSSFColor : x.FillForegroundXSSFColor)?.RGB; }
            return ((HSSFWorkbook)book).GetCustomPalette().GetColor(border ? st.TopBorderColor : st.FillForegroundColor)?.RGB;
        }

        internal static void Set(IWorkbook book, ICellStyle st, byte[] rgb, bool border)
        {
            if (st is XSSFCellStyle x)
            {
                XSSFColor color = new XSSFColor(rgb);
                if (border)
                {
                    x.SetTopBorderColor(color); x.SetBottomBorderColor(color);
                    x.SetLeftBorderColor(color); x.SetRightBorderColor(color);
                }
                else
                {
                    x.SetFillForegroundColor(color);
                }
            }
            else
            {
                short index = Index(book, rgb);
                if (border) { st.TopBorderColor = st.BottomBorderColor = st.LeftBorderColor = st.RightBorderColor = index; }
                else { st.FillForegroundColor = index; }
            }
            if (!border) { st.FillPattern = FillPattern.SolidForeground; }
        }
    }

    public class Tab
    {
        private readonly Worksheet sheet;
        internal Tab(Worksheet sheet) { this.sheet = sheet; }

        /// <summary>An OLE (BGR) colour; .xls takes the nearest palette colour.</summary>
        public object Color
        {
            set
            {
                byte[] rgb = Paint.Rgb(Convert.ToInt32(value));
                if (sheet.Sheet is XSSFSheet x) { x.TabColor = new XSSFColor(rgb); }
                else { sheet.Sheet.TabColorIndex = Paint.Index(sheet.Book.Book, rgb); }
            }
        }
    }

    public class HPageBreaks
    {
        private readonly Worksheet sheet;
        internal HPageBreaks(Worksheet sheet) { this.sheet = sheet; }

        /// <summary>Starts a new printed page at Before's row.</summary>
        public object Add(object Before)
        {
            sheet.Sheet.SetRowBreak(((Range)Before).Row1 - 2);
            return true;
        }
    }

    public class Shapes
    {
        private readonly Worksheet sheet;
        internal Shapes(Worksheet sheet) { this.sheet = sheet; }

        /// <summary>Places a picture over the cells that the points Left, Top, Width and Height cover.</summary>
        public object AddPicture(string Filename, Microsoft.Office.Core.MsoTriState LinkToFile, Microsoft.Office.Core.MsoTriState SaveWithDocument,
            float Left, float Top, float Width, float Height)
        {
            // LinkToFile and SaveWithDocument are ignored and the picture is always embedded. The
            // anchor snaps to whole cells, while Excel places the picture at the exact points
            // given.
            IWorkbook book = sheet.Book.Book;
            string ext = Path.GetExtension(Filename).ToLower();
            PictureType type = ext == ".png" ? PictureType.PNG : ext == ".bmp" ? PictureType.BMP : PictureType.JPEG;
            int index = book.AddPicture(File.ReadAllBytes(Filename), type);
            IDrawing drawing = sheet.Sheet.DrawingPatriarch ?? sheet.Sheet.CreateDrawingPatriarch();
            IClientAnchor anchor = book.GetCreationHelper().CreateClientAnchor();
            anchor.Col1 = ColumnAt(Left);
            anchor.Row1 = RowAt(Top);
            anchor.Col2 = Math.Max(ColumnAt(Left + Width), anchor.Col1 + 1);
            anchor.Row2 = Math.Max(RowAt(Top + Height), anchor.Row1 + 1);
            return drawing.CreatePicture(anchor, index);
        }

        private int ColumnAt(double points)
        {
            int c = 0;
            for (double x = 0; x + sheet.Sheet.GetColumnWidthInPixels(c) * 0.75 <= points; c++) { x += sheet.Sheet.GetColumnWidthInPixels(c) * 0.75; }
            return c;
        }

        private int RowAt(double points)
        {
            int r = 0;
            for (double y = 0; ; r++)
            {
                double h = sheet.Sheet.GetRow(r)?.HeightInPoints ?? sheet.Sheet.DefaultRowHeightInPoints;
                if (y + h > points) { return r; }
                y += h;
            }
        }
    }
}
