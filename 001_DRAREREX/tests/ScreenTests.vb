Imports System.Windows.Forms
Imports SELTARIA.COMN

''' <summary>
''' The list screen shows the table the entry screen loaded and hands the chosen row back to it.
''' </summary>
Public Class ListTests
    Public Sub New()
        Start()
        CommTFRE.Sp_GamName = ""
    End Sub

    <Fact>
    Public Sub The_chosen_claim_is_shown_on_the_entry_screen_and_its_edit_is_kept()
        WriteClaims(Claim("81330011", "1234567", "一番"), Claim("81330029", "7654321", "二番"), Claim("81330037", "1111111", "三番"))
        Dim entry As DRAREREX_Entry = EntryTests.OpenEntry()
        Try
            Dim list As New DRAREREX_List
            list.Show()
            ' The grid shows the three written claims and no extra row.
            Assert.Equal(3, list.DataGridView1.Rows.Count)
            ' CurrentCell decides CurrentRow, which Row_Select reads; while the grid is unsorted,
            ' grid row 1 is table row 1.
            list.DataGridView1.CurrentCell = list.DataGridView1.Rows(1).Cells(0)
            list.Row_Select()
            ' By now Row_Select has set Tbl_PosRow and closed the form.
            Assert.False(list.Visible)
            ' 入力画面は一覧から戻ると画面を作り直す
            entry.Display_Init()
            entry.Set_TextBoxToWkTbl()
            Assert.Equal("二番", entry.TextBox9.Text)
            Assert.True(entry.Button1.Enabled)

            entry.TextBox9.Text = "二番改"
            ' Button1 stores the edit in table row 1 before showing row 0.
            entry.Button1.PerformClick()
            Assert.Equal("一番", entry.TextBox9.Text)
            Assert.Equal("二番改", CommFESD001.Tbl_FESD001.Rows(1)("氏名"))
        Finally
            entry.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Closed_without_a_choice_the_entry_screen_reloads_its_file()
        WriteClaims(Claim("81330011", "1234567", "一番"))
        ' Only Row_Select writes Sp_GamName, so a value set before the list opens is still there
        ' after the list closes without a choice.
        CommTFRE.Sp_GamName = "DRAREREX_Entry"
        Dim list As New DRAREREX_List
        list.Show()
        list.Button2.PerformClick()
        Assert.Equal("DRAREREX_Entry", CommTFRE.Sp_GamName)
    End Sub
End Class

Public Class PrintTests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub Prints_each_claim_on_its_row_pair_into_PrintOut()
        ' The second claim has a hospital date of 5020115, and its amounts 5000 and 300 become
        ' 12345 and an empty field.
        Dim second As String = Claim("81330029", "7654321", "佐藤花子", "5020115").Replace(",5000,300,", ",12345,,")
        ' Text appended to the first claim's line fills its last field, the remarks.
        WriteClaims(Claim("81330011", "1234567", "山田太郎") & "備考です", second)
        Dim f As New DRAREREX_Print
        f.Show()
        ' List_Out's console output is captured in a StringWriter; the real writer is put back in
        ' Finally so later tests print normally.
        Dim stdout As TextWriter = Console.Out
        Dim printed As New StringWriter
        Try
            ' The path is set by hand, as the output screen's button does before its check,
            ' because Input_Chk tests that this file exists.
            CommFESD001.FilePath = Path.Combine(ExeDir, "data", CommTFRE.Get_FileName(f.TextBox1.Text, CommConf.Conf_IryoNum))
            Assert.True(f.Input_Chk())
            Console.SetOut(printed)
            Assert.True(f.List_Out())
        Finally
            Console.SetOut(stdout)
            f.Close()
        End Try
        Assert.Contains("請求書リスト", printed.ToString())
        Assert.Contains("佐藤花子", printed.ToString())

        Dim xls As New ExcelInfo(Path.Combine(ExeDir, "xlsx", "PrintOut.xlsx"), "請求書リスト")
        ' The header holds the medical number and the month in column 11, rows 1 and 2; each claim
        ' then takes a pair of rows from row 6, the first claim rows 6 and 7 and the second rows 8
        ' and 9, with the remarks on the second row of a pair.
        Assert.Equal("3312345678", xls.GetCellData(1, 11).Value)
        Assert.Equal("50203", xls.GetCellData(2, 11).Value)
        Assert.Equal("50202", xls.GetCellData(6, 2).Value)
        Assert.Equal("81330011", xls.GetCellData(6, 8).Value)
        Assert.Equal("山田太郎", xls.GetCellData(6, 34).Value)
        ' The sex column shows 男, and 3450612 prints as 昭和45/06/12: the era name from the master,
        ' then a two-digit year, month and day; amounts get thousands separators.
        Assert.Equal("男", xls.GetCellData(6, 47).Value)
        Assert.Equal("昭和45/06/12", xls.GetCellData(6, 50).Value)
        ' The first claim has no hospital date, so that cell is left without a value.
        Assert.False(xls.GetCellData(6, 64).IsResult)
        Assert.Equal("1,234", xls.GetCellData(6, 79).Value)
        Assert.Equal("5,000", xls.GetCellData(6, 85).Value)
        Assert.Equal("備考です", xls.GetCellData(7, 8).Value)
        Assert.Equal("佐藤花子", xls.GetCellData(8, 34).Value)
        Assert.Equal("令和02/01/15", xls.GetCellData(8, 64).Value)
        Assert.Equal("12,345", xls.GetCellData(8, 85).Value)
        ' The emptied third amount leaves column 91 blank.
        Assert.False(xls.GetCellData(8, 91).IsResult)
        ' 余った行の組は削除される
        Assert.False(xls.GetCellData(10, 34).IsResult)
        Assert.False(xls.GetCellData(11, 2).IsResult)
        xls.ExcelClose()
    End Sub

    <Fact>
    Public Sub Refuses_an_empty_month_and_a_month_with_no_claim_file()
        Dim f As New DRAREREX_Print
        f.Show()
        Try
            f.TextBox1.Text = ""
            f.Button1.PerformClick()
            ' An empty month is refused with E0001, naming the field by its Tag; 50112 has no
            ' claim file and gets E0010.
            Assert.Equal(Msg("E0001", f.TextBox1.Tag), f.ToolStripStatusLabel1.Text)
            f.TextBox1.Text = "50112"
            f.Button1.PerformClick()
            Assert.Equal(Msg("E0010"), f.ToolStripStatusLabel1.Text)
        Finally
            f.Close()
        End Try
    End Sub
End Class

Public Class OutPutTests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub Copies_the_months_claim_file_into_the_output_folder()
        WriteClaims(Claim("81330011", "1234567", "山田太郎"))
        ' Writing "old" into the target first shows that File_Out overwrites an earlier copy.
        Dim target As String = Path.Combine(OutDir, "FESD001_202003_3312345678.csv")
        File.WriteAllText(target, "old")
        Dim f As New DRAREREX_OutPut
        f.Show()
        Try
            Assert.Equal("50203", f.TextBox1.Text)
            ' The path is set as Button1_Click would set it, because the test calls Input_Chk and
            ' File_Out directly and so skips the confirmation box.
            CommFESD001.FilePath = Path.Combine(ExeDir, "data", CommTFRE.Get_FileName(f.TextBox1.Text, CommConf.Conf_IryoNum))
            Assert.True(f.Input_Chk())
            f.File_Out()
            Assert.Equal(File.ReadAllText(ClaimFile, SJis), File.ReadAllText(target, SJis))
            Assert.Equal(Msg("G0002", "福祉医療費請求書ファイル"), f.ToolStripStatusLabel1.Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Refuses_an_empty_month_and_a_month_with_no_claim_file()
        Dim f As New DRAREREX_OutPut
        f.Show()
        Try
            f.TextBox1.Text = ""
            f.Button1.PerformClick()
            Assert.Equal(Msg("E0001", f.TextBox1.Tag), f.ToolStripStatusLabel1.Text)
            f.TextBox1.Text = "50112"
            f.Button1.PerformClick()
            Assert.Equal(Msg("E0010"), f.ToolStripStatusLabel1.Text)
            ' A refused month copies nothing to the output folder.
            Assert.False(File.Exists(Path.Combine(OutDir, "FESD001_202001_3312345678.csv")))
        Finally
            f.Close()
        End Try
    End Sub
End Class

Public Class ChangeTests
    ''' <summary>
    ''' This is the real insured master, so the test rewrites it in Finally for later tests.
    ''' </summary>
    Private ReadOnly master As String = Path.Combine(ExeDir, "mst", "HihoInfo.csv")

    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub Backs_up_and_merges_the_months_claims_into_the_insured_master()
        WriteClaims(Claim("81330011", "1234567", "山田一郎"), Claim("81330029", "7654321", "佐藤花子"))
        Dim f As New DRAREREX_Change
        f.Show()
        Try
            f.HihoMst_BackUp()
            Assert.Equal(File.ReadAllText(master, SJis), File.ReadAllText(Path.Combine(ExeDir, "mst", "HihoInfo_Backup.csv"), SJis))
            ' The pair 81330011/1234567 takes the name 山田一郎 from the claim and 81330029/7654321 is
            ' added, giving two lines once the test writes the table itself.
            f.HihoMst_Matching(ClaimFile)
            CommHihoInfo.Write_HihoInfoFile()
            Dim lines As String() = File.ReadAllLines(master, SJis)
            Assert.Equal(2, lines.Length)
            Assert.Contains("81330011,1234567,山田一郎,1,3450612,記号1,12,06130017,7,2,1,", lines)
            Assert.Contains("81330029,7654321,佐藤花子,1,3450612,記号1,12,06130017,7,2,1,", lines)
            ' Panel1 is enabled again after the steps.
            Assert.True(f.Panel1.Enabled)

            ' 請求書のないファイルでも処理は終わる
            WriteClaims()
            f.HihoMst_Matching(ClaimFile)
            Assert.Equal(2, CommHihoInfo.Tbl_HihoInfo.Rows.Count)
        Finally
            f.Close()
            File.WriteAllText(master, HihoLine & vbCrLf, SJis)
            CommHihoInfo.SetTable_HihoInfo()
        End Try
    End Sub

    <Fact>
    Public Sub Deletes_only_plain_claim_files_older_than_the_keeping_period()
        Dim data As String = Path.Combine(ExeDir, "data")
        ' File names carry the month: the file four months back is deleted, the one three months
        ' back is kept, and a file with a _1 suffix is kept even when it is old.
        Dim old As String = Path.Combine(data, "FESD001_" & Date.Now.AddMonths(-4).ToString("yyyyMM") & "_3312345678.csv")
        Dim branch As String = Path.Combine(data, "FESD001_" & Date.Now.AddMonths(-4).ToString("yyyyMM") & "_3312345678_1.csv")
        Dim kept As String = Path.Combine(data, "FESD001_" & Date.Now.AddMonths(-3).ToString("yyyyMM") & "_3312345678.csv")
        For Each p As String In {old, branch, kept}
            File.WriteAllText(p, "")
        Next
        Dim f As New DRAREREX_Change
        f.Show()
        Try
            f.Delete_FESD001File()
        Finally
            f.Close()
        End Try
        Assert.False(File.Exists(old))
        Assert.True(File.Exists(branch))
        Assert.True(File.Exists(kept))
        ' The kept files are removed here so they do not remain for later runs.
        File.Delete(branch)
        File.Delete(kept)
    End Sub

    <Fact>
    Public Sub Input_Chk_refuses_an_empty_short_or_invalid_month()
        Dim f As New DRAREREX_Change
        f.Show()
        Try
            ' The month starts as 50203 and passes.
            Assert.Equal("50203", f.TextBox1.Text)
            Assert.True(f.Input_Chk())
            f.TextBox1.Text = ""
            Assert.False(f.Input_Chk())
            Assert.Equal(Msg("E0001", f.TextBox1.Tag), f.ToolStripStatusLabel1.Text)
            f.TextBox1.Text = "5020"
            Assert.False(f.Input_Chk())
            ' E0012's extra argument 5 is the length the month needs.
            Assert.Equal(Msg("E0012", f.TextBox1.Tag, "5"), f.ToolStripStatusLabel1.Text)
            f.TextBox1.Text = "50213"
            Assert.False(f.Input_Chk())
            Assert.Equal(Msg("E0002", f.TextBox1.Tag), f.ToolStripStatusLabel1.Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub A_month_with_no_claim_file_gives_E0015()
        Dim f As New DRAREREX_Change
        f.Show()
        Try
            f.TextBox1.Text = "50212"
            f.Button1.PerformClick()
            ' E0015 carries the month itself as its argument.
            Assert.Equal(Msg("E0015", "50212"), f.ToolStripStatusLabel1.Text)
        Finally
            f.Close()
        End Try
    End Sub
End Class
