/*
 * xUnit facts that drive ExcelInfo through its public calls, save the book into a per-test
 * temporary folder, then reopen the file with NPOI's WorkbookFactory and inspect sheets, cells and
 * styles directly. ExcelInfo takes one-based rows and columns or A1 names, while NPOI's GetRow and
 * GetCell are zero-based, so SetData at row 2, column 3 is read back at GetRow(1).GetCell(2). Each
 * call returns a ResultExcelInfoPerson, and the facts assert its IsResult, Value or Count. xUnit
 * builds a new instance for each fact, so the constructor and Dispose give every fact its own
 * empty folder and delete it afterwards.
 */
using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms.VisualStyles;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using SELTARIA.COMN;
using Xunit;

namespace SELTARIA.COMN.Tests
{
    public class ExcelInfoTests : IDisposable
    {
        /// <summary>
        /// The "N" format gives 32 hex digits with no dashes, so each instance gets a folder name
        /// that no other test run shares.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "comn_" + Guid.NewGuid().ToString("N"));

        public ExcelInfoTests() { Directory.CreateDirectory(dir); }
        /// <summary>
        /// Deletes recursively, so every file a fact saved goes with the folder.
        /// </summary>
        public void Dispose() { Directory.Delete(dir, true); }

        private string PathOf(string name) { return Path.Combine(dir, name); }

        /// <summary>
        /// WorkbookFactory picks the .xls or .xlsx reader from the file's content, not its name,
        /// which lets the save tests check what format was really written.
        /// </summary>
        private static IWorkbook Load(string path)
        {
            using (FileStream fs = File.OpenRead(path)) { return WorkbookFactory.Create(fs); }
        }

        /// <summary>
        /// Always writes in.xlsx, with sheet "一" holding "first" in A1 and sheet "二" holding
        /// "second" in A1.
        /// </summary>
        private string TwoSheetBook()
        {
            XSSFWorkbook wb = new XSSFWorkbook();
            wb.CreateSheet("一").CreateRow(0).CreateCell(0).SetCellValue("first");
            wb.CreateSheet("二").CreateRow(0).CreateCell(0).SetCellValue("second");
            string path = PathOf("in.xlsx");
            using (FileStream fs = File.Create(path)) { wb.Write(fs); }
            return path;
        }

        // 17: ファイルを開く・新規作成
        [Fact]
        public void Opens_a_file_on_the_named_sheet_or_creates_a_book()
        {
            // Row 1, column 1 reads "second", so the named sheet is the one in use and positions
            // start at 1.
            ExcelInfo opened = new ExcelInfo(TwoSheetBook(), "二");
            Assert.Equal("second", opened.GetCellData(1, 1).Value);
            // セル名も開いたシートで解決する
            Assert.Equal("second", opened.GetCellData("A1").Value);
            Assert.True(opened.CellsMerge("A1", "B1", HorizontalAlign.Left).IsResult);
            // Saving on close lets the merge be checked in the file: it lands on "二" only, and "一"
            // has no merged areas.
            opened.ExcelClose(PathOf("merged.xlsx"));
            IWorkbook merged = Load(PathOf("merged.xlsx"));
            Assert.Equal(0, merged.GetSheet("一").NumMergedRegions);
            Assert.Equal("A1:B1", merged.GetSheet("二").GetMergedRegion(0).FormatAsString());

            // A sheet name that does not exist is not an error; the book opens on its first sheet,
            // which holds "first". This reuses in.xlsx written just above.
            ExcelInfo unknown = new ExcelInfo(PathOf("in.xlsx"), "無い");
            Assert.Equal("first", unknown.GetCellData(1, 1).Value);

            // The one-argument form makes a new book whose single sheet has the given name, and
            // reading a cell that was never written fails.
            ExcelInfo created = new ExcelInfo("Sheet1");
            Assert.Equal(1, created.GetSheetCount().Count);
            Assert.Equal("Sheet1", created.GetSheetName(1).Value);
            Assert.False(created.GetCellData(1, 1).IsResult);
        }

        // 18: セルの読み書き
        [Fact]
        public void Reads_and_writes_cells_by_position_name_and_block()
        {
            ExcelInfo xls = new ExcelInfo("Sheet1");
            // Row 2, column 3 is C2, and both the numeric and the name form read it back.
            Assert.True(xls.SetData("令和", 2, 3).IsResult);
            Assert.Equal("令和", xls.GetCellData(2, 3).Value);
            Assert.Equal("令和", xls.GetCellData("C2").Value);
            // A null value is refused with IsResult false.
            Assert.False(xls.SetData(null, 1, 1).IsResult);

            xls.SelectExcelCell("A5:B6");
            // The 2×2 array fills the selected A5:B6 block cell by cell, and numbers stay numeric:
            // zero-based row 5 (sheet row 6) holds "c" and 4.0.
            xls.SetData(new object[,] { { "a", "b" }, { "c", 4.0 } });
            string path = PathOf("cells.xlsx");
            Assert.True(xls.FileSave(path, false).IsResult);

            ISheet sheet = Load(path).GetSheetAt(0);
            Assert.Equal("令和", sheet.GetRow(1).GetCell(2).StringCellValue);
            Assert.Equal("c", sheet.GetRow(5).GetCell(0).StringCellValue);
            Assert.Equal(4.0, sheet.GetRow(5).GetCell(1).NumericCellValue);
        }

        // 19: 書式（配置・結合・セル色・罫線色）
        [Fact]
        public void Formats_cells()
        {
            ExcelInfo xls = new ExcelInfo("Sheet1");
            // Horizontal and vertical alignment are set separately on A1, and both survive, so one
            // setting does not wipe the other.
            xls.SetCellHorizontalAlignment(1, 1, HorizontalAlign.Center);
            xls.SetCellHorizontalAlignment("B1", HorizontalAlign.Right);
            xls.SetCellVerticalAlignment(1, 1, System.Windows.Forms.VisualStyles.VerticalAlignment.Top);
            Assert.True(xls.CellsMerge("C1", "E1", HorizontalAlign.Center).IsResult);
            xls.SetCellColor("A2", Color.Red);
            // SetBorderColor and the one-argument SetCellColor act on the cell chosen by the last
            // SelectExcelCell: B2 here, then row 3, column 1 (A3).
            xls.SelectExcelCell("B2");
            Assert.True(xls.SetBorderColor(Color.Blue).IsResult);
            xls.SelectExcelCell(3, 1);
            Assert.True(xls.SetCellColor(Color.Lime).IsResult);
            string path = PathOf("format.xlsx");
            xls.FileSave(path, false);

            ISheet sheet = Load(path).GetSheetAt(0);
            Assert.Equal(NPOI.SS.UserModel.HorizontalAlignment.Center, sheet.GetRow(0).GetCell(0).CellStyle.Alignment);
            Assert.Equal(NPOI.SS.UserModel.VerticalAlignment.Top, sheet.GetRow(0).GetCell(0).CellStyle.VerticalAlignment);
            Assert.Equal(NPOI.SS.UserModel.HorizontalAlignment.Right, sheet.GetRow(0).GetCell(1).CellStyle.Alignment);
            Assert.Equal("C1:E1", sheet.GetMergedRegion(0).FormatAsString());
            XSSFCellStyle fill = (XSSFCellStyle)sheet.GetRow(1).GetCell(0).CellStyle;
            // Color.Red is stored as RGB 255, 0, 0, and Color.Lime below as 0, 255, 0.
            Assert.Equal(new byte[] { 255, 0, 0 }, fill.FillForegroundXSSFColor.RGB);
            XSSFCellStyle border = (XSSFCellStyle)sheet.GetRow(1).GetCell(1).CellStyle;
            // Setting a border colour also draws a thin line.
            Assert.Equal(BorderStyle.Thin, border.BorderTop);
            Assert.Equal(new byte[] { 0, 0, 255 }, border.TopBorderXSSFColor.RGB);
            Assert.Equal(new byte[] { 0, 255, 0 }, ((XSSFCellStyle)sheet.GetRow(2).GetCell(0).CellStyle).FillForegroundXSSFColor.RGB);
        }

        // 20: 行・列（挿入、高さ・幅、自動調整、行コピー、行削除）
        [Fact]
        public void Changes_rows_and_columns()
        {
            ExcelInfo xls = new ExcelInfo("Sheet1");
            xls.SetData("r1", 1, 1);
            xls.SetData("r2", 2, 1);
            xls.SetData("c2", 1, 2);
            xls.SelectExcelCell("A2");
            // Inserting at A2 pushes "r2" from row 2 to row 3 and leaves row 2 with no row object,
            // so GetRow(1) is null.
            Assert.True(xls.AddRows().IsResult);
            xls.SelectExcelCell("B1");
            // Inserting at B1 moves "c2" from B1 to C1.
            Assert.True(xls.AddColumn().IsResult);
            // These heights apply after the insert, to sheet rows 3 and 4.
            xls.RowHeight(3, 30);
            xls.RowHeight(4, 40);
            // Column 4 (D) gets 20 characters, stored by NPOI in 1/256-character units: 20 × 256
            // at zero-based index 3.
            xls.ColumWidth(4, 20);
            xls.SetData("a long line of plain text written here", 5, 7);
            // Column 7 (G) widens past 20 characters to fit the long text.
            Assert.True(xls.ColWidthAuto(7).IsResult);
            // Auto height puts row 4 back to the sheet default and drops the 40 points set above.
            Assert.True(xls.RowHeightAuto(4).IsResult);

            xls.SetData("copy", 6, 2);
            // B6:D6 is copied to B8:D8, then row 10 gets "tail". Deleting rows 8 to 9 removes the
            // copy and pulls "tail" up to row 8 (zero-based 7).
            Assert.True(xls.CopyRows("B6:D6", "B8:D8").IsResult);
            xls.SetData("tail", 10, 1);
            Assert.True(xls.DeleteRows(8, 9).IsResult);
            string path = PathOf("rows.xlsx");
            xls.FileSave(path, false);

            ISheet sheet = Load(path).GetSheetAt(0);
            Assert.Null(sheet.GetRow(1));
            Assert.Equal("r2", sheet.GetRow(2).GetCell(0).StringCellValue);
            Assert.Equal("c2", sheet.GetRow(0).GetCell(2).StringCellValue);
            Assert.Equal(30f, sheet.GetRow(2).HeightInPoints);
            Assert.Equal(sheet.DefaultRowHeightInPoints, sheet.GetRow(3).HeightInPoints);
            Assert.Equal(20 * 256, sheet.GetColumnWidth(3));
            Assert.True(sheet.GetColumnWidth(6) > 20 * 256);
            Assert.Equal("tail", sheet.GetRow(7).GetCell(0).StringCellValue);

            // Reopening the saved file and copying again shows that row 6 kept "copy" through the
            // save.
            xls = new ExcelInfo(path, "Sheet1");
            xls.CopyRows("B6:D6", "B7:D7");
            Assert.Equal("copy", xls.GetCellData(7, 2).Value);
        }

        // 21: シート操作
        [Fact]
        public void Works_on_sheets()
        {
            ExcelInfo xls = new ExcelInfo("Sheet1");
            xls.SetData("base", 1, 1);
            // The added sheet goes in front, so it becomes position 1.
            Assert.True(xls.AddSheet("前").IsResult);
            Assert.Equal("前", xls.GetSheetName(1).Value);
            // Sheet 2 (Sheet1) is copied under the name "写し", which ends up third of three.
            Assert.True(xls.CopySheet(2, "写し").IsResult);
            Assert.Equal(3, xls.GetSheetCount().Count);
            Assert.Equal(3, xls.GetSheetIndex("写し").Count);
            // An unknown name fails instead of returning a position.
            Assert.False(xls.GetSheetIndex("無い").IsResult);
            Assert.True(xls.DeleteSheet(1).IsResult);
            // 開いていたシートを消すと、先頭のシートに移る
            Assert.True(xls.SetData("after", 1, 2).IsResult);
            // SheetNew with an existing name switches to that sheet, and the copy still holds
            // "base".
            Assert.True(xls.SheetNew("写し").IsResult);
            Assert.Equal("base", xls.GetCellData(1, 1).Value);
            // The rename applies to the sheet in use, "写し".
            Assert.True(xls.SheetNameChange("改名").IsResult);
            // Color.Green is 0, 128, 0, not the 0, 255, 0 of Color.Lime.
            Assert.True(xls.SetSheetTabColor(Color.Green).IsResult);
            // NPOI lists a break by the zero-based row that ends a page, so 3 means a new page
            // starts at sheet row 5.
            Assert.True(xls.AddPage(5).IsResult);
            string png = PathOf("p.png");
            // A 4×4 PNG gives AddPicture a real image file to read.
            new Bitmap(4, 4).Save(png, System.Drawing.Imaging.ImageFormat.Png);
            Assert.True(xls.SetImageDataFunction(png, 2, 2, 30, 30).IsResult);
            string path = PathOf("sheets.xlsx");
            xls.FileSave(path, false);

            XSSFWorkbook wb = (XSSFWorkbook)Load(path);
            // Three sheets minus the deleted one leaves two.
            Assert.Equal(2, wb.NumberOfSheets);
            XSSFSheet sheet = (XSSFSheet)wb.GetSheet("改名");
            Assert.Equal("Sheet1", wb.GetSheetName(0));
            Assert.Equal("after", wb.GetSheetAt(0).GetRow(0).GetCell(1).StringCellValue);
            Assert.Equal(new byte[] { 0, 128, 0 }, sheet.TabColor.RGB);
            Assert.Equal(new[] { 3 }, sheet.RowBreaks);
            Assert.Single(wb.GetAllPictures());
        }

        // 22: 保存（xlsx/xls/xlsm/csv/txt）、印刷、表示、終了
        [Fact]
        public void Saves_prints_shows_and_closes()
        {
            ExcelInfo xls = new ExcelInfo("Sheet1");
            xls.SetData("名前", 1, 1);
            // "12" is written as a string and comes out as 12 in the text files.
            xls.SetData("12", 1, 2);
            xls.SetData("x", 2, 2);
            xls.SetCellHorizontalAlignment("B1", HorizontalAlign.Right);
            xls.SetCellColor("B1", Color.Red);
            xls.SelectExcelCell(1, 2);
            xls.SetBorderColor(Color.Blue);
            xls.SetSheetTabColor(Color.Green);
            string png = PathOf("p.png");
            new Bitmap(4, 4).Save(png, System.Drawing.Imaging.ImageFormat.Png);
            xls.SetImageDataFunction(png, 3, 3, 30, 30);
            // Each pass writes the extension into A2 of the same book before saving, so each file
            // must show its own value, and the last pass leaves ".xlsm" there.
            foreach (string ext in new[] { ".xlsx", ".xls", ".xlsm" })
            {
                // 別形式で保存した後も同じブックに書き続ける
                xls.SetData(ext, 2, 1);
                // The name is saved with an upper-case extension and loaded in lower case. Only
                // .xls yields an HSSF book, so the format choice ignores case, and the reload
                // relies on a file system that ignores it too.
                Assert.True(xls.FileSave(PathOf("out" + ext.ToUpper())).IsResult);
                IWorkbook wb = Load(PathOf("out" + ext));
                Assert.Equal(ext, wb.GetSheetAt(0).GetRow(1).GetCell(0).StringCellValue);
                Assert.Equal(ext == ".xls", wb is HSSFWorkbook);
            }
            XSSFWorkbook xlsm = (XSSFWorkbook)Load(PathOf("out.xlsm"));
            // The .xlsm still carries the picture and the tab colour.
            Assert.Single(xlsm.GetAllPictures());
            Assert.Equal(new byte[] { 0, 128, 0 }, ((XSSFSheet)xlsm.GetSheetAt(0)).TabColor.RGB);
            HSSFWorkbook old = (HSSFWorkbook)Load(PathOf("out.xls"));
            ICellStyle b1 = old.GetSheetAt(0).GetRow(0).GetCell(1).CellStyle;
            Assert.Equal(NPOI.SS.UserModel.HorizontalAlignment.Right, b1.Alignment);
            // The asserts expect exact RGB, so red, blue and 0, 128, 0 come back unchanged through
            // the .xls palette.
            Assert.Equal(new byte[] { 255, 0, 0 }, old.GetCustomPalette().GetColor(b1.FillForegroundColor).RGB);
            Assert.Equal(BorderStyle.Thin, b1.BorderLeft);
            Assert.Equal(new byte[] { 0, 0, 255 }, old.GetCustomPalette().GetColor(b1.BottomBorderColor).RGB);
            Assert.Equal(new byte[] { 0, 128, 0 }, old.GetCustomPalette().GetColor(old.GetSheetAt(0).TabColorIndex).RGB);

            Assert.True(xls.FileSave(PathOf("out.txt"), false).IsResult);
            // Tab text is UTF-16 with CRLF after every row and holds the sheet's shown values.
            Assert.Equal("名前\t12\r\n.xlsm\tx\r\n", File.ReadAllText(PathOf("out.txt"), Encoding.Unicode));
            xls.SetData("a,\"b", 2, 1);
            Assert.True(xls.FileSave(PathOf("out.csv"), false).IsResult);
            // A value with a comma or quote is wrapped in quotes with its quote doubled, and the
            // file is Shift_JIS.
            Assert.Equal("名前,12\r\n\"a,\"\"b\",x\r\n", File.ReadAllText(PathOf("out.csv"), Encoding.GetEncoding("shift_jis")));
            // An extension with no matching format fails.
            Assert.False(xls.FileSave(PathOf("out.pdf"), false).IsResult);

            // Console output is captured to see what printing produced, and restored in finally
            // even if the assert throws.
            TextWriter stdout = Console.Out;
            StringWriter printed = new StringWriter();
            Console.SetOut(printed);
            try { Assert.True(xls.ExcelPrint().IsResult); }
            finally { Console.SetOut(stdout); }
            Assert.Contains("Sheet1", printed.ToString());
            // Each printed row starts with its one-based number, then the non-empty cell texts
            // joined by spaces.
            Assert.Contains("1: 名前 12", printed.ToString());

            Assert.True(xls.ExcelView(false).IsResult);
            // Closing with a path saves the book there first.
            Assert.True(xls.ExcelClose(PathOf("closed.xlsx")).IsResult);
            Assert.Equal("x", Load(PathOf("closed.xlsx")).GetSheetAt(0).GetRow(1).GetCell(1).StringCellValue);
        }
    }
}
