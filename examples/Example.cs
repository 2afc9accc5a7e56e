// 二つのライブラリの使用例：和暦の変換（SELTARIA.TALNONOR）と、テンプレートへの書込み・保存（SELTARIA.COMN）
using System;
using System.IO;
using SELTARIA.COMN;
using SELTARIA.TALNONOR;

/// <summary>
/// Shows a few date conversions, then a template round trip: write one cell, save a copy, reopen
/// the copy and read the cell back.
/// </summary>
class Example
{
    static void Main(string[] args)
    {
        // "50203" is printed as 202003.
        Console.WriteLine("50203 → " + LanviBex.FromGYYMMToYYYYMM("50203"));
        Console.WriteLine("19700612 → " + LanviBex.FromYYYYMMDDToGYYMMDD("19700612") + " " + LanviBex.GetPrintWarekiNengappi("3450612"));

        // Without an argument, the template path is taken relative to the working directory.
        string template = args.Length > 0 ? args[0] : "001_DRAREREX/src/tmp/Tmp.xlsx";
        string saved = Path.Combine(Path.GetTempPath(), "Example.xlsx");
        ExcelInfo xls = new ExcelInfo(template, "請求書リスト");
        // Row 1, column 11 is K1, the cell read back from the saved copy.
        xls.SetData("3312345678", 1, 11);
        Console.WriteLine("save " + saved + ": " + xls.FileSave(saved, false).IsResult);
        xls.ExcelClose();
        Console.WriteLine("K1 = " + new ExcelInfo(saved, "請求書リスト").GetCellData("K1").Value);
    }
}
