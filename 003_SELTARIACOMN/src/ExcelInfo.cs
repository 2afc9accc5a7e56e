/*
 * Wraps one Excel instance, driven through COM interop, that opens an existing workbook or creates
 * a new one and then reads, writes, formats and saves cells and sheets. Each constructor starts
 * the application, opens or adds a workbook and picks a current worksheet; most later calls act on
 * that sheet. Many methods also store the cell or range they touch in a shared Range field, and
 * AddRows, AddColumn, SetData(object[,]), SetBorderColor and SetCellColor(Color) then act on
 * whatever that field holds. Every public operation returns a ResultExcelInfoPerson whose IsResult
 * reports success and whose ResultContent carries any caught exception message. ExcelClose must be
 * called last so that every COM reference is released and the process quits.
 */
using System;
using System.IO;
using System.Windows.Forms.VisualStyles;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using Excel = Microsoft.Office.Interop.Excel;

namespace SELTARIA.COMN
{
    public class ExcelInfo
    {
        /// <summary>
        /// Integer codes named after Excel's line-style constants, kept as public instance fields
        /// so callers can read them through the XlLineStyle member.
        /// </summary>
        public class ExcelLineStyle
        {
            public Int32 xlContinuous = 1;
            public Int32 xlDash = -4115;
            public Int32 xlDashDot = 4;
            public Int32 xlDashDotDot = 5;
            public Int32 xlDot = -4118;
            public Int32 xlDouble = -4119;
            public Int32 xlLineStyleNone = -4142;
            public Int32 xlSlantDashDot = 13;
        }

        /// <summary>
        /// Integer codes named after Excel's border-weight constants, reached by callers through
        /// the XlBorderWeight member.
        /// </summary>
        public class ExcelBorderWeight
        {
            public Int32 xlHairline = 1;
            public Int32 xlMedium = -4138;
            public Int32 xlThick = 4;
            public Int32 xlThin = 2;
        }

        /// <summary>
        /// COM references from application down to worksheet, held for the object's lifetime and
        /// released in reverse order by ExcelClose.
        /// </summary>
        private Excel.Application ObjApp;
        private Excel.Workbooks ObjBooks;
        private Excel.Workbook ObjBook;
        private Excel.Sheets ObjSheets;
        private Excel._Worksheet ObjSheet;
        /// <summary>
        /// Current target range; nearly every cell, row or column call overwrites it, and
        /// ReleaseExcelRange releases it and sets it to null.
        /// </summary>
        private Excel.Range Range;
        /// <summary>
        /// Source and destination ranges, set only by CopyRows and released by ReleaseExcelRange.
        /// </summary>
        private Excel.Range Range1;
        private Excel.Range Range2;

        /// <summary>
        /// Exposes the live application reference; a caller that replaces it also changes the
        /// instance that ExcelClose quits and releases.
        /// </summary>
        public Excel.Application ObjAppValue
        {
            set { ObjApp = value; }
            get { return this.ObjApp; }
        }

        public Excel.Workbooks ObjBooksValue
        {
            set { ObjBooks = value; }
            get { return this.ObjBooks; }
        }

        public Excel.Workbook ObjBookValue
        {
            set { ObjBook = value; }
            get { return this.ObjBook; }
        }

        public Excel.Sheets ObjSheetsValue
        {
            set { ObjSheets = value; }
            get { return this.ObjSheets; }
        }

        public Excel._Worksheet ObjSheetValue
        {
            set { ObjSheet = value; }
            get { return this.ObjSheet; }
        }

        /// <summary>
        /// Lets a caller set the current range directly, for example before SetData(object[,]) or
        /// AddRows.
        /// </summary>
        public Excel.Range RangeValue
        {
            set { Range = value; }
            get { return this.Range; }
        }
        public ExcelLineStyle XlLineStyle = new ExcelLineStyle();
        public ExcelBorderWeight XlBorderWeight = new ExcelBorderWeight();

        /// <summary>
        /// Opens the workbook at inputPath and makes the sheet named sheetName current; when no
        /// sheet has that name, GetSheetIndex reports Count 0 and the first sheet is used instead.
        /// </summary>
        public ExcelInfo(string inputPath, string sheetName)
        {
            //メニューからアプリケーションを開く
            ObjApp = new Excel.Application();

            //開いたExcelでBooksを作る
            ObjBooks = ObjApp.Workbooks;

            //エクセルのファイルを読み込む
            try
            {
                // All optional Open arguments are left missing, so Excel applies its own defaults
                // for links, read-only mode, passwords and format.
                ObjBook = ObjBooks.Open(inputPath
                                       , Type.Missing//UpdateLinks
                                       , Type.Missing//ReadOnly
                                       , Type.Missing//Format
                                       , Type.Missing//Password
                                       , Type.Missing//WriteResPassword
                                       , Type.Missing//IgnoreReadOnlyRecommended
                                       , Type.Missing//Origin
                                       , Type.Missing//Delimiter
                                       , Type.Missing//Editable
                                       , Type.Missing//Notify
                                       , Type.Missing//Converter
                                       , Type.Missing//AddToMru
                                       , Type.Missing//Local
                                       , Type.Missing);//CorruptLoad
            }
            catch
            {
                // A file that cannot be opened leaves no application running behind the throw.
                ObjApp.Quit();
                // Only the collection and the application exist at this point, so they are all
                // that needs releasing before the exception is rethrown to the caller.
                ReleaseComObject(ObjBooks);
                ReleaseComObject(ObjApp);
                throw;
            }

            //開いたExcelのファイルのSheetsを作る
            ObjSheets = ObjBook.Worksheets;

            // Count holds the 1-based position of the matching sheet; with sheets "A", "B", "C"
            // and sheetName "B" it is 2, and with no match it is 0.
            int idx = this.GetSheetIndex(sheetName, ObjBook.Sheets).Count;
            if (idx < 1)
            {
                idx = 1; //衝突回避
            }
            // Excel sheet collections are 1-based, which is why index 0 is raised to 1 above.
            ObjSheet = (Excel.Worksheet)ObjBook.Sheets[idx];
        }

        /// <summary>
        /// Excel起動＝＞新規作成
        /// </summary>
        /// <param name="sheetName">必要なシート名（検索対象）</param>
        public ExcelInfo(string sheetName)
        {
            //メニューからアプリケーションを開く
            ObjApp = new Excel.Application();

            //開いたExcelでBooksを作る
            ObjBooks = ObjApp.Workbooks;

            //エクセルのファイルを読み込む
            ObjBook = ObjBooks.Add(Type.Missing); //新規作成

            //開いたExcelのファイルのSheetsを作る
            ObjSheets = ObjBook.Worksheets;

            int idx = this.GetSheetIndex(sheetName, ObjBook.Sheets).Count;

            if (idx < 1)
            {
                idx = 1; //衝突回避
            }

            this.ObjSheet = (Excel.Worksheet)ObjBook.Sheets[idx];
        }

        /// <summary>
        /// Returns Excel's version string, such as "16.0", in Value.
        /// </summary>
        public ResultExcelInfoPerson GetVersion()
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            resultCls.Value = this.ObjApp.Version.ToString();
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// 指定行、指定列のデータをとってくる
        /// </summary>
        /// <param name="row"></param>
        /// <param name="column"></param>
        /// <returns></returns>
        public ResultExcelInfoPerson GetCellData(int row, int column)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // The cell becomes the shared current Range, so a later AddRows or
                // SetCellColor(Color) acts on it.
                this.Range = ObjSheet.Cells[row, column] as Excel.Range;
                // An empty cell leaves IsResult false and Value unset, which callers can tell
                // apart from an exception only by ResultContent.
                if (Range.Value != null)
                {
                    // Value2 yields the raw stored value, so a date cell comes back as its serial
                    // number in text and a currency cell as a plain number.
                    resultCls.Value = Range.Value2.ToString();
                    resultCls.IsResult = true;
                }
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
                resultCls.Value = null;
            }
            return resultCls;
        }

        /// <summary>
        /// 指定セル名から、指定セルから値を取ってくる
        /// </summary>
        /// <param name="cellName">セル名</param>
        /// <returns></returns>
        public ResultExcelInfoPerson GetCellData(string cellName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            // Failure in SelectExcelCell clears Range, so the null check below turns a bad cell
            // name into IsResult false.
            SelectExcelCell(cellName);
            if (this.Range != null && Range.Value != null)
            {
                // Unlike the row and column overload this reads Value, so a date cell comes back
                // as a DateTime formatted by ToString.
                resultCls.Value = Range.Value.ToString();
                resultCls.IsResult = true;
            }
            return resultCls;
        }

        #region データ 設定

        /// <summary>
        /// Writes a two-dimensional array into the current Range in one call; the range must be set
        /// beforehand and should match the array's rows and columns. There is no try here, so any
        /// COM or null failure reaches the caller.
        /// </summary>
        public ResultExcelInfoPerson SetData(object[,] sData)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            this.Range.Value = sData;
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// SET DATA
        /// </summary>
        /// <param name="sData"></param>
        /// <param name="row"></param>
        /// <param name="column"></param>
        /// <returns></returns>
        public ResultExcelInfoPerson SetData(object sData, int row, int column)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // A null sData fails here with an exception that the catch turns into
                // ResultContent, before any cell is touched.
                string str = sData.ToString();
                // The target cell also becomes the shared current Range.
                this.Range = ObjSheet.Cells[row, column] as Excel.Range;
                this.Range.Value2 = str;
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        #endregion データ

        /// <summary>
        /// 水平方向位置指定（指定行、指定列に対して）
        /// </summary>
        /// <param name="row"></param>
        /// <param name="column"></param>
        /// <param name="type"></param>
        public ResultExcelInfoPerson SetCellHorizontalAlignment(int row, int column, HorizontalAlign type)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // The cell is released again right after aligning, so Range is null afterwards and
                // a following AddRows would report failure.
                this.Range = (Excel.Range)ObjSheet.Cells[row, column];
                SetCellHorizontalAlign(type);
                this.ReleaseExcelRange();
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 水平方向位置指定（指定セル名に対して）
        /// </summary>
        /// <param name="cellName"></param>
        /// <param name="type"></param>
        public ResultExcelInfoPerson SetCellHorizontalAlignment(string cellName, HorizontalAlign type)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            // An invalid cell name leaves no cell selected, so nothing is aligned and IsResult
            // stays false.
            resultCls.IsResult = SelectExcelCell(cellName).IsResult;
            // SetCellHorizontalAlign does nothing when Range is null, so the call is harmless
            // after a failed selection.
            SetCellHorizontalAlign(type);
            this.ReleaseExcelRange();
            return resultCls;
        }

        /// <summary>
        /// 水平位置指定
        /// </summary>
        /// <param name="type"></param>
        private void SetCellHorizontalAlign(HorizontalAlign type)
        {
            // Range is null after a failed SelectExcelCell(string) or after ReleaseExcelRange; the
            // method then returns without touching any cell.
            if (this.Range != null)
            {
                switch (type)
                {
                    case HorizontalAlign.Center: //中央
                        this.Range.HorizontalAlignment = Excel.Constants.xlCenter;
                        break;

                    case HorizontalAlign.Left: //左
                        Range.HorizontalAlignment = Excel.Constants.xlLeft;
                        break;

                    case HorizontalAlign.Right: //右
                        Range.HorizontalAlignment = Excel.Constants.xlRight;
                        break;
                }
            }
        }

        #region VerticalAlignment(垂直方向位置指定)

        /// <summary>
        /// Vertical counterpart of SetCellHorizontalAlignment(int, int, ...): aligns one cell, then
        /// releases the current Range.
        /// </summary>
        public ResultExcelInfoPerson SetCellVerticalAlignment(int row, int column, VerticalAlignment type)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range = (Excel.Range)ObjSheet.Cells[row, column];
                this.SetCellVerticalAlignment(type);
                this.ReleaseExcelRange();
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        public ResultExcelInfoPerson SetCellVerticalAlignment(string cellName, VerticalAlignment type)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            // As with horizontal alignment, a bad cell name clears Range, so nothing is aligned
            // and IsResult is false.
            resultCls.IsResult = SelectExcelCell(cellName).IsResult;
            this.SetCellVerticalAlignment(type);
            this.ReleaseExcelRange();
            return resultCls;
        }

        /// <summary>
        /// 垂直位置指定
        /// </summary>
        /// <param name="type"></param>
        private void SetCellVerticalAlignment(VerticalAlignment type)
        {
            // Same null guard as the horizontal helper; a null Range means there is no cell to
            // align.
            if (this.Range != null)
            {
                switch (type)
                {
                    case VerticalAlignment.Center: //中央
                        this.Range.VerticalAlignment = Excel.Constants.xlCenter;
                        break;

                    case VerticalAlignment.Top: //上
                        this.Range.VerticalAlignment = Excel.Constants.xlTop;
                        break;

                    case VerticalAlignment.Bottom: //下
                        this.Range.VerticalAlignment = Excel.Constants.xlBottom;
                        break;
                }
            }
        }

        #endregion VerticalAlignment (垂直方向位置指定)

        /// <summary>
        /// 水平方向に複数のセルを結合させる
        /// </summary>
        /// <param name="startCell"></param>
        /// <param name="endCell"></param>
        /// <param name="position"></param>
        public ResultExcelInfoPerson CellsMerge(string startCell, string endCell, HorizontalAlign position)
        {
            // startCell and endCell are opposite corners, so "B2" and "E2" merge four cells of one
            // row, while "B2" and "E4" merge a whole block.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range = this.ObjSheet.Range[startCell, endCell];
                // Merging keeps the value of the top-left cell; the alignment below then applies
                // across the merged area.
                this.Range.Cells.Merge(Type.Missing);
                // The merged range stays in Range after returning and is not released here.
                switch (position)
                {
                    case HorizontalAlign.Left:
                        this.Range.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
                        break;

                    case HorizontalAlign.Center:
                        this.Range.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                        break;

                    case HorizontalAlign.Right:
                        this.Range.HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                        break;
                }
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 選択対象セルを設定（指定行、指定列に対して）
        /// </summary>
        /// <param name="row"></param>
        /// <param name="col"></param>
        /// <returns></returns>
        public ResultExcelInfoPerson SelectExcelCell(int row, int col)
        {
            // Makes the cell at row, col the current Range and selects it in the Excel window.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range = (Excel.Range)ObjSheet.Cells[row, col]; //ここで選択対象のセルを決める
                // Excel refuses to select a range on a sheet that is not active, so the current
                // sheet is selected first.
                ObjSheet.Select(System.Reflection.Missing.Value);
                this.Range.Select();
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                // On failure Range keeps whatever was assigned before the exception, unlike the
                // string overload which clears it.
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 選択対象セルを設定（指定セル名に対して）
        /// </summary>
        /// <param name="cellName"></param>
        public ResultExcelInfoPerson SelectExcelCell(string cellName)
        {
            // cellName can be a single address such as "C5" or a range such as "B2:D4"; either
            // becomes the current Range.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // On failure the catch clears Range, so a following color or alignment call acts
                // on no cell rather than on whatever Range held before.
                this.Range = this.ObjSheet.Range[cellName]; //セル名で選択する
                ObjSheet.Select(System.Reflection.Missing.Value);
                this.Range.Select();
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                this.Range = null;
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// セルの罫線 色
        /// </summary>
        /// <param name="color"></param>
        public ResultExcelInfoPerson SetBorderColor(Color color)
        {
            // Colors all border lines of the current Range, inner ones included; a null Range
            // raises an exception that the catch reports.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // Rebuilding the color from R, G and B alone drops its alpha and any known-color
                // identity, so a system color is passed as its actual RGB rather than as an OLE
                // system-color code; pure red gives the OLE value 0x0000FF.
                this.Range.Borders.Color = ColorTranslator.ToOle(Color.FromArgb(color.R, color.G, color.B));
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// セルの色付け → 選択対象のセルが対象（指定行、指定列に対して）
        /// </summary>
        /// <param name="color"></param>
        public ResultExcelInfoPerson SetCellColor(Color color)
        {
            // Colors the current Range, which an earlier selection or cell call must have set;
            // with no current Range it returns IsResult false.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            if (this.Range != null)
            {
                Range.Interior.Color = ColorTranslator.ToOle(Color.FromArgb(color.R, color.G, color.B));
                resultCls.IsResult = true;
            }
            return resultCls;
        }

        /// <summary>
        /// セルの色付け　→　色を付ける範囲が必要（指定セル名に対して）
        /// </summary>
        /// <param name="cells"></param>
        /// <param name="color"></param>
        public ResultExcelInfoPerson SetCellColor(string cells, Color color)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            SelectExcelCell(cells);
            // SetCellColor reports false when the selection failed and no cell is selected.
            resultCls.IsResult = SetCellColor(color).IsResult;
            // Releasing here means the colored range is no longer current afterwards.
            this.ReleaseExcelRange();
            return resultCls;
        }

        #region 行の操作

        /// <summary>
        /// 1 行追加する
        /// </summary>
        public ResultExcelInfoPerson AddRows()
        {
            // Inserts one whole row above the row of the current Range and pushes the rows below
            // downward; the current Range must be set first.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range.EntireRow.Insert(Excel.XlInsertShiftDirection.xlShiftDown, System.Type.Missing);
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 行の高さを変える
        /// </summary>
        /// <param name="row"></param>
        /// <param name="height"></param>
        public ResultExcelInfoPerson RowHeight(int row, int height)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // Column 1 is used only to reach the row; the setting applies to the entire row,
                // and that cell stays in Range afterwards.
                this.Range = (Excel.Range)this.ObjSheet.Cells[row, 1];
                this.Range.RowHeight = height;
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 行の高さを自動化する
        /// </summary>
        /// <param name="row"></param>
        public ResultExcelInfoPerson RowHeightAuto(int row)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range = (Excel.Range)this.ObjSheet.Cells[row, 1];
                // AutoFit sizes the row to the tallest content across all of its cells.
                this.Range.EntireRow.AutoFit();
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 行の書式コピー（例："B6:EC6" → "B8:EC8"）
        /// </summary>
        /// <param name="source">コピー元のセル範囲</param>
        /// <param name="destination">コピー先のセル範囲</param>
        public ResultExcelInfoPerson CopyRows(string source, string destination)
        {
            // source and destination are range addresses; Copy with a destination argument pastes
            // values and formatting at once without using the clipboard.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // These two ranges are held in their own fields so the shared Range is left
                // untouched.
                this.Range1 = this.ObjSheet.Range[source];
                this.Range2 = this.ObjSheet.Range[destination];
                this.Range1.Copy(this.Range2);
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 行の削除（下の行を上に詰める）
        /// </summary>
        /// <param name="firstRow">削除する最初の行</param>
        /// <param name="lastRow">削除する最後の行</param>
        public ResultExcelInfoPerson DeleteRows(int firstRow, int lastRow)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // Builds an address such as "A3:A5" for firstRow 3 and lastRow 5; deleting its
                // entire rows removes rows 3 to 5 and moves row 6 up to row 3.
                this.Range = this.ObjSheet.Range["A" + firstRow + ":A" + lastRow];
                this.Range.EntireRow.Delete(Excel.XlDeleteShiftDirection.xlShiftUp);
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        #endregion 行の操作

        #region 列の操作

        /// <summary>
        /// 指定列にカーソルセットした場合のみ、
        /// 列を1つ追加する
        /// </summary>
        public ResultExcelInfoPerson AddColumn()
        {
            // Inserts a whole column relative to the current Range; like AddRows it needs that
            // range set first.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range.EntireColumn.Insert(Excel.XlInsertShiftDirection.xlShiftDown, System.Type.Missing);
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 列の幅変更
        /// </summary>
        /// <param name="column"></param>
        /// <param name="width"></param>
        public ResultExcelInfoPerson ColumWidth(int column, int width)
        {
            // width is in Excel's column-width units, the width of characters in the standard
            // font, not pixels or points.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range = (Excel.Range)this.ObjSheet.Cells[1, column];
                this.Range.Columns.ColumnWidth = width;
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        ///  列の幅自動化
        /// </summary>
        /// <param name="col"></param>
        public ResultExcelInfoPerson ColWidthAuto(int col)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // Row 1 is used only to reach the column; AutoFit then sizes the whole column to
                // its widest content.
                this.Range = (Excel.Range)this.ObjSheet.Cells[1, col];
                this.Range.EntireColumn.AutoFit();
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        #endregion 列の操作

        #region シートの操作

        /// <summary>
        /// 新規シートを表示選択しているシートの前に作る
        /// </summary>
        /// <param name="newSheetName">新規作成するシート名</param>
        public ResultExcelInfoPerson AddSheet(string newSheetName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // Positional arguments are Before, After, Count and Type: one new worksheet is
                // placed before the current sheet, and the current sheet itself stays current.
                Excel.Worksheet ws_new_sheet = this.ObjBook.Sheets.Add(this.ObjSheet, Type.Missing, 1, Type.Missing) as Excel.Worksheet;
                ws_new_sheet.Name = newSheetName;
                // The new sheet is not kept, so its reference is released as soon as it has been
                // named.
                ReleaseComObject(ws_new_sheet);

                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// シートのコピー → 指定のシートの後の新しいシートとして配置される
        /// </summary>
        /// <param name="no">指定シートNo</param>
        /// <param name="newSheetName">新しいシート名</param>
        public ResultExcelInfoPerson CopySheet(int no, string newSheetName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // no is the 1-based sheet position, as in Excel's own Sheets collection.
                Excel.Worksheet ws = (Excel.Worksheet)ObjBook.Sheets[no];
                //指定のシートの後の新しいシートとして配置される
                ws.Copy(System.Reflection.Missing.Value, ws);
                // The copy was placed right after the source, so it sits at no + 1; copying sheet
                // 2 names the new sheet 3.
                Excel.Worksheet ws2 = (Excel.Worksheet)ObjBook.Sheets[no + 1];
                ws2.Name = newSheetName;
                ReleaseComObject(ws);
                ReleaseComObject(ws2);
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// シートの消去
        /// </summary>
        /// <param name="no">指定シートNo</param>
        public ResultExcelInfoPerson DeleteSheet(int no)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // The current sheet stays current; when it is the one deleted, the first sheet
                // left becomes current, so later calls never act on a deleted sheet.
                Excel.Worksheet ws = (Excel.Worksheet)ObjBook.Sheets[no];
                // Sheet names are unique within a workbook, so comparing names tells whether the
                // deleted sheet is the current one.
                bool isCurrent = ws.Name == this.ObjSheet.Name;
                ws.Delete();
                ReleaseComObject(ws);
                // Sheet 1 is read after the delete, so it is always a sheet that still exists.
                if (isCurrent) { this.ObjSheet = (Excel.Worksheet)ObjBook.Sheets[1]; }
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 指定シートのシート名
        /// 返却値＝＞Objに格納
        /// </summary>
        /// <param name="no">指定シートNo</param>
        /// <returns></returns>
        public ResultExcelInfoPerson GetSheetName(int no)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // Looking up the name also makes that sheet current, so cell calls made afterwards
                // go to it.
                this.ObjSheet = (Excel.Worksheet)ObjBook.Sheets[no];
                resultCls.Value = ObjSheet.Name;
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// シートのInt
        /// </summary>
        public ResultExcelInfoPerson GetSheetCount()
        {
            // Counts the Worksheets collection taken at construction or at the last SheetNew.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            resultCls.Count = ObjSheets.Count;
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// シート名の変更
        /// </summary>
        /// <param name="newName">新しく変更したい名前</param>
        public ResultExcelInfoPerson SheetNameChange(string newName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                // Renames the current sheet; Excel rejects a duplicate or an invalid name, and the
                // catch reports its message.
                ObjSheet.Name = newName;
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// Finds the 1-based position of a sheet by exact, case-sensitive name and returns it in
        /// Count; with no match Count stays 0 and IsResult false.
        /// </summary>
        public ResultExcelInfoPerson GetSheetIndex(string sheetName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            int SHEET_INDEX = 0;
            // The loop does not stop on a match, so every sheet is visited even after the name has
            // been found.
            foreach (Excel.Worksheet ws in ObjBook.Sheets)
            {
                if (sheetName == ws.Name)
                {
                    resultCls.Count = SHEET_INDEX + 1;
                }
                SHEET_INDEX++;
            }
            if (resultCls.Count > 0)
            {
                resultCls.IsResult = true;
            }
            return resultCls;
        }

        /// <summary>
        /// Same search as the public overload, but over a given collection; the constructors and
        /// SheetNew call it with the collection they are about to index.
        /// </summary>
        private ResultExcelInfoPerson GetSheetIndex(string sheetName, Excel.Sheets shs)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            int SHEET_INDEX = 0;
            foreach (Excel.Worksheet ws in shs)
            {
                if (sheetName == ws.Name)
                {
                    resultCls.Count = SHEET_INDEX + 1;
                }
                SHEET_INDEX++;
            }
            if (resultCls.Count > 0)
            {
                resultCls.IsResult = true;
            }
            return resultCls;
        }

        /// <summary>
        /// Colors the tab of the current sheet, rebuilt from R, G and B in the same way as
        /// SetBorderColor.
        /// </summary>
        public ResultExcelInfoPerson SetSheetTabColor(Color color)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                ObjSheet.Tab.Color = ColorTranslator.ToOle(Color.FromArgb(color.R, color.G, color.B));
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// シートを新規にアクティブにする　→　ObjSheetが再代入される
        /// </summary>
        /// <param name="sheetName"></param>
        public ResultExcelInfoPerson SheetNew(string sheetName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.ObjSheets = ObjBook.Worksheets;
                //再代入
                this.ObjSheet = (Excel._Worksheet)ObjSheets[this.GetSheetIndex(sheetName, ObjSheets).Count];
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// 改ページ設定（選択行に改行設定する）→　プリント時に改行する
        /// </summary>
        /// <param name="row"></param>
        public ResultExcelInfoPerson AddPage(int row)
        {
            // Puts a manual horizontal page break above the given row of the current sheet, so
            // printing starts a new page at that row.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                Excel.HPageBreaks HPageBk = ObjSheet.HPageBreaks;
                HPageBk.Add((Excel.Range)ObjSheet.Cells[row, 1]);
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        /// <summary>
        /// Embeds the image at filePath with its top-left corner at the given cell; width and
        /// height are in points.
        /// </summary>
        public ResultExcelInfoPerson SetImageDataFunction(string filePath, int row, int column, double width, double height)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            try
            {
                this.Range = ObjSheet.Cells[row, column] as Excel.Range;
                // Left and Top give the cell's position in points from the sheet's top-left
                // corner, which AddPicture expects as its coordinates.
                double left = (double)this.Range.Left;
                double top = (double)this.Range.Top;
                // Arguments: the file is not linked but saved inside the workbook; the returned
                // shape is not needed, so it is released at once.
                ReleaseComObject(this.ObjSheet.Shapes.AddPicture(filePath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, (float)left, (float)top, (float)width, (float)height));
                resultCls.IsResult = true;
            }
            catch (Exception e)
            {
                resultCls.ResultContent = e.Message;
            }
            return resultCls;
        }

        #endregion シートの操作

        #region ファイルの保存、印刷、表示

        /// <summary>
        /// Saves with overwrite prompts enabled.
        /// </summary>
        public ResultExcelInfoPerson FileSave(string fileName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            resultCls.IsResult = this.FileSave(fileName, true).IsResult;
            return resultCls;
        }

        /// <summary>
        /// エクセルのファイル保存
        /// </summary>
        /// <param name="fileName">保存するファイル名(フルパス)</param>
        /// <param name="isDisplayAlert">上書き時にアラート表示するかどうか</param>
        public ResultExcelInfoPerson FileSave(string fileName, bool isDisplayAlert)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            // Chooses the save format from the lower-cased extension; an unlisted extension
            // returns IsResult false without saving.
            var fileFormat = Excel.XlFileFormat.xlWorkbookNormal;
            //ファイル種類を調べる

            if (Path.GetExtension(fileName).ToLower() == ".xlsx")
            {
                //バージョンが2003以下の会社PC環境は適用外
                if (double.Parse(this.ObjApp.Version) < 12)
                {
                    // Version "11.0" parses to 11, below 12, so no .xlsx save is attempted on that
                    // release.
                    return resultCls;
                }
                fileFormat = Excel.XlFileFormat.xlOpenXMLWorkbook;
            }
            else if (Path.GetExtension(fileName).ToLower() == ".xls")
            {
                // Versions below 12 write the older 97-to-95 format, while 12 and later write the
                // Excel 8 binary format.
                if (double.Parse(this.ObjApp.Version) < 12)
                {
                    fileFormat = Excel.XlFileFormat.xlExcel9795;
                }
                else
                {
                    fileFormat = Excel.XlFileFormat.xlExcel8;
                }
            }
            else if (Path.GetExtension(fileName).ToLower() == ".xlsm")
            {
                if (double.Parse(this.ObjApp.Version) < 12)
                {
                    return resultCls;
                }
                fileFormat = Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled;
            }
            else if (Path.GetExtension(fileName).ToLower() == ".csv")
            {
                fileFormat = Excel.XlFileFormat.xlCSV;
            }
            else if (Path.GetExtension(fileName).ToLower() == ".txt")
            {
                fileFormat = Excel.XlFileFormat.xlUnicodeText;
            }
            else
            {
                return resultCls;
            }
            // Lower-cases only the extension, so "Report.XLSX" is saved as "Report.xlsx" while the
            // rest of the path is kept.
            fileName = Path.ChangeExtension(fileName, Path.GetExtension(fileName).ToLower());
            // With false, Excel saves over an existing file without asking; this setting stays in
            // effect after the save.
            this.ObjApp.DisplayAlerts = isDisplayAlert;
            // xlNoChange keeps the workbook's current access mode; all other optional arguments
            // keep Excel's defaults.
            this.ObjBook.SaveAs(fileName,
            fileFormat,
            System.Type.Missing, //Password
            System.Type.Missing, //WriteResPassword

            System.Type.Missing, //ReadOnlyRecommended
            System.Type.Missing, //CreateBackup
            Excel.XlSaveAsAccessMode.xlNoChange,
            System.Type.Missing, //ConflictResolution
            System.Type.Missing, //AddToMostRecentlyUsedFiles

            System.Type.Missing, //TextCodepage
            System.Type.Missing, //TextVisualLayout
            System.Type.Missing);//Local

            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// プリンターを指定して印刷
        /// </summary>
        /// <param name="printerName"></param>
        public ResultExcelInfoPerson ExcelPrint(string printerName)
        {
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            // Prints only the current sheet on the named printer, leaving every other print option
            // at Excel's default.
            ObjSheet.PrintOut(System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing,
                            printerName,
                            System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing);
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// プリンターを選ばずに印刷
        /// </summary>
        public ResultExcelInfoPerson ExcelPrint()
        {
            // Same as the overload above, but sends the current sheet to the default printer.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            ObjSheet.PrintOut(System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing,
                            System.Type.Missing);
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// 画面に表示するかどうか指定
        /// </summary>
        /// <param name="pView"></param>
        public ResultExcelInfoPerson ExcelView(bool pView)
        {
            // One flag drives all three settings, so showing the window also turns on alerts and
            // hands control to the user.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            //表示する
            ObjApp.Visible = pView;
            //アラートを表示する
            ObjApp.DisplayAlerts = pView;
            //ユーザーがエクセル操作できるようにする
            ObjApp.UserControl = pView;
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// ExcelオブジェクトをCOMオブジェクトにして開放
        /// </summary>
        public ResultExcelInfoPerson ReleaseExcelRange()
        {
            // Can be called at any time: each field is released only if set and then nulled, so
            // calling it twice is harmless.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            if (this.Range != null)
            {
                ReleaseComObject(Range);
                this.Range = null;
            }
            if (this.Range1 != null)
            {
                ReleaseComObject(Range1);
                this.Range1 = null;
            }
            if (this.Range2 != null)
            {
                ReleaseComObject(Range2);
                this.Range2 = null;
            }
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// オートメーション　→ ＊＊＊Open＊＊＊Add
        /// プロセス終了する
        /// </summary>
        public ResultExcelInfoPerson ExcelClose()
        {
            // Releases child references before the application: ranges first, then sheet, sheets,
            // workbook and workbooks, and only then quits and releases Excel itself.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            //終了時にはオブジェクトごと解放しないとファイルが閉じない等の不具合が発生することがある。
            this.ReleaseExcelRange();
            ReleaseComObject(ObjSheet);
            ReleaseComObject(ObjSheets);
            ReleaseComObject(ObjBook);
            ReleaseComObject(ObjBooks);

            // Quit closes the workbook without saving it here; anything not saved through FileSave
            // is discarded, and with DisplayAlerts on Excel may first ask.
            ObjApp.Quit();
            ReleaseComObject(ObjApp);
            resultCls.IsResult = true;
            return resultCls;
        }

        /// <summary>
        /// オートメーション　→ ＊＊＊Open
        /// プロセス終了する
        /// </summary>
        public ResultExcelInfoPerson ExcelClose(string fileName)
        {
            // Closes the workbook saving its changes to fileName, then releases and quits as the
            // parameterless overload does.
            ResultExcelInfoPerson resultCls = new ResultExcelInfoPerson();
            //終了時にはオブジェクトごと解放しないとファイルが閉じない等の不具合が発生することがある。
            this.ReleaseExcelRange();
            ReleaseComObject(ObjSheet);
            ReleaseComObject(ObjSheets);

            // Arguments are SaveChanges, Filename and RouteWorkbook; the workbook is saved to
            // fileName and not routed.
            this.ObjBook.Close(true, fileName, false);
            ReleaseComObject(ObjBook);
            ReleaseComObject(ObjBooks);

            ObjApp.Quit();
            ReleaseComObject(ObjApp);
            resultCls.IsResult = true;
            return resultCls;
        }

        #endregion ファイルの保存、印刷、表示

        /// <summary>
        /// COMオブジェクトの場合のみ開放する
        /// </summary>
        private static void ReleaseComObject(object obj)
        {
            // Only runtime-callable wrappers have a COM reference count to decrement; any other
            // object is left untouched.
            if (Marshal.IsComObject(obj))
            {
                Marshal.ReleaseComObject(obj);
            }
        }
    }
}
