''' <summary>
''' The settings, era master, insured master and claim file modules, each on a file of its own; the
''' real paths are put back afterwards.
''' </summary>
Public Class FileModuleTests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub Settings_round_trip_and_a_repeated_key_throws()
        Dim keep As String = CommConf.FilePath
        Try
            CommConf.FilePath = Temp("conf.csv")
            ' Deleting the file first forces FileCreate to write a default file, whose billing
            ' month is empty.
            File.Delete(CommConf.FilePath)
            CommConf.FileCreate()
            CommConf.SetHash_Conf()
            CommConf.Select_Hash_Conf()
            Assert.Equal("", CommConf.Conf_SeikyuYM)

            ' The value reaches the file in steps: Modify_Hash_Conf puts the property into the
            ' table, Write_ConfFile saves it, and SetHash_Conf then Select_Hash_Conf load it back
            ' into the property.
            CommConf.Conf_SeikyuYM = "50204"
            CommConf.Modify_Hash_Conf()
            CommConf.Write_ConfFile()
            CommConf.SetHash_Conf()
            CommConf.Select_Hash_Conf()
            Assert.Equal("50204", CommConf.Conf_SeikyuYM)
            Assert.Equal(5, File.ReadAllLines(CommConf.FilePath).Length)

            ' A second 請求年月 line is a repeated key, and loading then throws ArgumentException.
            File.AppendAllText(CommConf.FilePath, "請求年月,50205" & vbCrLf, SJis)
            Assert.Throws(Of ArgumentException)(Sub() CommConf.SetHash_Conf())
        Finally
            CommConf.FilePath = keep
            ' Reloading from the real path puts the shared settings back for later tests.
            CommConf.SetHash_Conf()
            CommConf.Select_Hash_Conf()
        End Try
    End Sub

    <Fact>
    Public Sub Era_master_is_seeded_once_and_round_trips()
        Dim keep As String = Comm_Nengo.CommNengo.FilePath
        Try
            Comm_Nengo.CommNengo.FilePath = Temp("nengo.csv")
            File.Delete(Comm_Nengo.CommNengo.FilePath)
            Comm_Nengo.CommNengo.FileCreate()
            Comm_Nengo.CommNengo.SetHash_NengoMst()
            Assert.Equal("昭和", Comm_Nengo.CommNengo.Hash_NengoMst("3"))

            Comm_Nengo.CommNengo.Nengo_Name = "新元号"
            Comm_Nengo.CommNengo.Modify_Hash_NengoMst()
            Comm_Nengo.CommNengo.Write_NengoFile()
            ' Calling FileCreate again after the write leaves the file alone, because it seeds
            ' only a missing file, so 新元号 survives.
            Comm_Nengo.CommNengo.FileCreate()
            Comm_Nengo.CommNengo.SetHash_NengoMst()
            Assert.Equal("新元号", Comm_Nengo.CommNengo.Select_Hash_NewNengo())

            ' Era 5 is already in the seeded file, so a second line for it makes loading throw.
            File.AppendAllText(Comm_Nengo.CommNengo.FilePath, "5,令和" & vbCrLf, SJis)
            Assert.Throws(Of ArgumentException)(Sub() Comm_Nengo.CommNengo.SetHash_NengoMst())
        Finally
            Comm_Nengo.CommNengo.FilePath = keep
            Comm_Nengo.CommNengo.SetHash_NengoMst()
        End Try
    End Sub

    <Fact>
    Public Sub Insured_master_appends_replaces_blanks_and_refuses_a_repeated_pair()
        Dim keep As String = CommHihoInfo.FilePath
        Try
            CommHihoInfo.FilePath = Temp("hiho.csv")
            File.WriteAllText(CommHihoInfo.FilePath, HihoLine & vbCrLf, SJis)
            CommHihoInfo.SetTable_HihoInfo()

            CommHihoInfo.Select_Table_HihoInfo("81330011", "1234567")
            CommHihoInfo.HihoInfo_Name = "山田花子"
            ' Appending the pair that was just selected replaces its row, while the new pair
            ' 81330011/7654321 adds a row, so two rows result.
            CommHihoInfo.Append_Table_HihoInfo("81330011", "1234567")
            CommHihoInfo.HihoInfo_JukyuNum = "7654321"
            CommHihoInfo.Append_Table_HihoInfo("81330011", "7654321")
            CommHihoInfo.Write_HihoInfoFile()
            CommHihoInfo.SetTable_HihoInfo()
            Assert.Equal(2, CommHihoInfo.Tbl_HihoInfo.Rows.Count)
            CommHihoInfo.Select_Table_HihoInfo("81330011", "1234567")
            Assert.Equal("山田花子", CommHihoInfo.HihoInfo_Name)
            ' The test never sets the insurer number, so 06130017 comes through the Select and
            ' both appends.
            Assert.Equal("06130017", CommHihoInfo.HihoInfo_HokenNum)

            ' An unknown pair clears the fields instead of leaving the previous record's values.
            CommHihoInfo.Select_Table_HihoInfo("81330011", "0000000")
            Assert.Equal("", CommHihoInfo.HihoInfo_Name)
            Assert.Equal("", CommHihoInfo.HihoInfo_HokenNum)

            ' 読めない行で失敗しても表は残り、書き戻しで記録は失われない
            File.AppendAllText(CommHihoInfo.FilePath, "81330011,1234567" & vbCrLf, SJis)
            Assert.Throws(Of IndexOutOfRangeException)(Sub() CommHihoInfo.SetTable_HihoInfo())
            CommHihoInfo.Write_HihoInfoFile()
            ' Only the table's two rows are written back, so the unreadable line is gone.
            Assert.Equal(2, File.ReadAllLines(CommHihoInfo.FilePath).Length)

            File.AppendAllText(CommHihoInfo.FilePath, HihoLine & vbCrLf, SJis)
            ' A second copy of a pair already in the file also makes loading fail.
            Assert.ThrowsAny(Of Exception)(Sub() CommHihoInfo.SetTable_HihoInfo())
        Finally
            CommHihoInfo.FilePath = keep
            CommHihoInfo.SetTable_HihoInfo()
        End Try
    End Sub

    <Fact>
    Public Sub Claim_file_round_trips_and_a_short_line_throws_keeping_the_table()
        Dim keep As String = CommFESD001.FilePath
        Try
            CommFESD001.FilePath = Temp("fesd.csv")
            File.Delete(CommFESD001.FilePath)
            ' A missing claim file loads as an empty table, not as an error.
            CommFESD001.SetTable_FESD001()
            Assert.Equal(0, CommFESD001.Tbl_MaxRow)

            File.WriteAllText(CommFESD001.FilePath, Claim("81330011", "1234567", "山田太郎") & vbCrLf, SJis)
            CommFESD001.SetTable_FESD001()
            CommFESD001.Read_Row_FESD001(0)
            CommFESD001.FESD001_Name = "山田次郎"
            ' RowAdd_FESD001 appends the current field values, so row 0, read and renamed, becomes
            ' a new row 1 under 山田次郎.
            CommFESD001.RowAdd_FESD001()
            CommFESD001.Read_Row_FESD001(0)
            ' A comma, doubled quotes and a line break in the remarks must come back unchanged
            ' after the write and reload.
            CommFESD001.FESD001_Biko = "備考,""あり""" & vbCrLf & "二行目"
            CommFESD001.Modify_Row_FESD001(0)
            CommFESD001.Write_FESD001File()
            CommFESD001.SetTable_FESD001()
            Assert.Equal(2, CommFESD001.Tbl_MaxRow)
            CommFESD001.Read_Row_FESD001(0)
            Assert.Equal("備考,""あり""" & vbCrLf & "二行目", CommFESD001.FESD001_Biko)
            Assert.Equal("山田太郎", CommFESD001.FESD001_Name)
            CommFESD001.Read_Row_FESD001(1)
            Assert.Equal("山田次郎", CommFESD001.FESD001_Name)
            ' Row 1 was copied before the remarks were set, so its remarks stay empty.
            Assert.Equal("", CommFESD001.FESD001_Biko)

            File.AppendAllText(CommFESD001.FilePath, "33,1,2345678" & vbCrLf, SJis)
            ' A three-field line throws, and the table keeps the two rows it held before.
            Assert.Throws(Of IndexOutOfRangeException)(Sub() CommFESD001.SetTable_FESD001())
            Assert.Equal(2, CommFESD001.Get_RowCnt())
        Finally
            CommFESD001.FilePath = keep
        End Try
    End Sub
End Class
