Imports System.Windows.Forms

''' <summary>
''' The constructor clears Sp_GamName because it is shared, and another screen test may have left it
''' set.
''' </summary>
Public Class EntryTests
    Public Sub New()
        Start()
        CommTFRE.Sp_GamName = ""
    End Sub

    ''' <summary>
    ''' Show raises Load; DoEvents then handles queued window messages such as focus changes, so the
    ''' form is in the state a user first sees.
    ''' </summary>
    Friend Shared Function OpenEntry() As DRAREREX_Entry
        Dim f As New DRAREREX_Entry
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Fill writes a valid claim into every field the tests need except TextBox13 and TextBox21, so
    ''' each Input_Chk case can break exactly one field.
    ''' </summary>
    Private Shared Sub Fill(f As DRAREREX_Entry, futan As String, jukyu As String, name As String)
        f.TextBox3.Text = "50202"
        f.TextBox4.Text = futan
        f.TextBox5.Text = jukyu
        f.ComboBox1.Text = "2"
        f.ComboBox2.Text = "1"
        f.TextBox9.Text = name
        f.ComboBox4.Text = "1"
        f.TextBox11.Text = "3450612"
        f.TextBox12.Text = "06130017"
        f.TextBox14.Text = "3"
        f.ComboBox5.Text = "7"
        f.TextBox16.Text = "1234"
        f.TextBox17.Text = "5000"
        f.TextBox18.Text = "300"
        f.TextBox19.Text = "記号1"
        f.TextBox20.Text = "12"
    End Sub

    <Fact>
    Public Sub Opens_on_a_new_entry_after_the_months_stored_claims()
        WriteClaims(Claim("81330011", "1234567", "山田太郎"), Claim("81330029", "7654321", "佐藤花子"))
        Dim f As DRAREREX_Entry = OpenEntry()
        Try
            Assert.Equal("3312345678", f.TextBox1.Text)
            Assert.Equal("50203", f.TextBox2.Text)
            ' With two stored rows (0 and 1), both counters at 2 put the pointer one past the last
            ' row, on a new blank claim; that is why Button1, the previous claim, is enabled.
            Assert.Equal(2, CommFESD001.Tbl_MaxRow)
            Assert.Equal(2, CommFESD001.Tbl_PosRow)
            Assert.True(f.Button1.Enabled)
            ' Fixing_Chk is True for the untouched blank claim and turns False once a field such
            ' as the name holds text.
            Assert.True(f.Fixing_Chk())
            f.TextBox9.Text = "入力"
            Assert.False(f.Fixing_Chk())
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Input_Chk_passes_a_good_claim_and_refuses_each_fault_with_its_message()
        WriteClaims(Claim("81330011", "1234567", "山田太郎"))
        Dim f As DRAREREX_Entry = OpenEntry()
        Try
            Fill(f, "81330029", "7654321", "佐藤花子")
            ' 28130011 carries a correct check digit, so the full claim passes before the fault
            ' cases begin.
            f.TextBox21.Text = "28130011"
            Assert.True(f.Input_Chk())

            ' Each tuple holds the change that breaks one field, the expected code, that field's
            ' Tag and an extra argument; with E0012 the extra argument is the digit count the
            ' field needs, 5 for the four-digit 5020 and 7 for the six-digit 765432. 81330012
            ' differs from the valid 81330011 only in its last digit and gets E0013, while
            ' 71330011, and 81330011 in TextBox21, are refused with E0002.
            Dim cases As New List(Of Tuple(Of Action, String, String, String)) From {
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox3.Text = "", "E0001", f.TextBox3.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox3.Text = "5020", "E0012", f.TextBox3.Tag, "5"),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox3.Text = "50213", "E0002", f.TextBox3.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox3.Text = "50203", "E0017", f.TextBox3.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox4.Text = "71330011", "E0002", f.TextBox4.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox4.Text = "81330012", "E0013", f.TextBox4.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox5.Text = "765432", "E0012", f.TextBox5.Tag, "7"),
                Tuple.Create(Of Action, String, String, String)(Sub() f.ComboBox1.Text = "5", "E0003", f.ComboBox1.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox9.Text = "佐藤,花子", "E0004", f.TextBox9.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox11.Text = "5021301", "E0002", f.TextBox11.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox11.Text = "5020301", "E0017", f.TextBox11.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox12.Text = "06130018", "E0013", f.TextBox12.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.ComboBox1.Text = "1", "E0001", f.TextBox13.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox16.Text = "0", "E0002", f.TextBox16.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox19.Text = New String("記"c, 40), "E0014", f.TextBox19.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox21.Text = "81330011", "E0002", f.TextBox21.Tag, ""),
                Tuple.Create(Of Action, String, String, String)(Sub() f.TextBox21.Text = "28130012", "E0013", f.TextBox21.Tag, "")}
            For Each c In cases
                Fill(f, "81330029", "7654321", "佐藤花子")
                ' Fill leaves these two fields alone, so clearing them keeps a previous case's
                ' value from leaking into this one.
                f.TextBox13.Text = ""
                f.TextBox21.Text = ""
                c.Item1.Invoke()
                Assert.False(f.Input_Chk(), c.Item2 & " " & c.Item3)
                ' The status text must equal the message built from the case's code and arguments,
                ' so a different field failing first would still fail the test.
                Assert.Equal(Msg(c.Item2, c.Item3, c.Item4), f.ToolStripStatusLabel1.Text)
            Next
            ' 入外区分が入院なら入院年月日が要る
            Fill(f, "81330029", "7654321", "佐藤花子")
            f.ComboBox1.Text = "1"
            f.TextBox13.Text = "5020115"
            f.TextBox21.Text = ""
            Assert.True(f.Input_Chk(), f.ToolStripStatusLabel1.Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Next_adds_the_claim_and_the_saved_file_comes_back_through_the_screen()
        WriteClaims(Claim("81330011", "1234567", "山田太郎"))
        Dim f As DRAREREX_Entry = OpenEntry()
        Try
            Fill(f, "81330029", "7654321", "佐藤花子")
            ' Button2 on the new claim appends it: the table grows from 1 to 2 rows and the screen
            ' clears for the next blank claim.
            f.Button2.PerformClick()
            Assert.Equal(2, CommFESD001.Get_RowCnt())
            Assert.Equal("", f.TextBox3.Text)
            Assert.False(f.Mitouroku_Chk())
            ' 保存ボタンは確認の後でワークテーブル全行を書き出す
            CommFESD001.Write_FESD001File()
        Finally
            f.Close()
        End Try

        ' Reopening reads the saved file; one Button1 click steps back from the blank claim to row
        ' 1, the claim just added.
        f = OpenEntry()
        Try
            Assert.Equal(2, CommFESD001.Tbl_MaxRow)
            f.Button1.PerformClick()
            Assert.Equal("佐藤花子", f.TextBox9.Text)
            Assert.Equal("7654321", f.TextBox5.Text)
            Assert.Equal("3450612", f.TextBox11.Text)
            Assert.Equal("300", f.TextBox18.Text)
        Finally
            f.Close()
        End Try
        ' The expected text is a run of consecutive fields from the saved row, showing the file
        ' order: TextBox14's 3 is stored after ComboBox5's 7, and two empty fields sit between the
        ' amounts and the name.
        Assert.Contains("81330029,7654321,1,3450612,06130017,7,3,1234,5000,300,,,佐藤花子,記号1,12,,,", File.ReadAllText(ClaimFile, SJis))
    End Sub

    <Fact>
    Public Sub Previous_and_next_move_through_stored_claims_and_keep_edits()
        WriteClaims(Claim("81330011", "1234567", "山田太郎"), Claim("81330029", "7654321", "佐藤花子"))
        Dim f As DRAREREX_Entry = OpenEntry()
        Try
            f.Button1.PerformClick()
            Assert.Equal("佐藤花子", f.TextBox9.Text)
            f.TextBox9.Text = "佐藤春子"
            ' Leaving a claim writes the edit into the work table, so returning to row 1 shows
            ' 佐藤春子; at row 0 Button1 is disabled.
            f.Button1.PerformClick()
            Assert.Equal("山田太郎", f.TextBox9.Text)
            Assert.False(f.Button1.Enabled)
            f.Button2.PerformClick()
            Assert.Equal("佐藤春子", f.TextBox9.Text)
            f.Button2.PerformClick()
            ' Past the last row a blank claim shows again and the row count stays 2, so moving
            ' alone adds nothing.
            Assert.Equal("", f.TextBox9.Text)
            Assert.Equal(2, CommFESD001.Get_RowCnt())
            Assert.False(f.Mitouroku_Chk())
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Save_with_nothing_changed_gives_E0006()
        WriteClaims(Claim("81330011", "1234567", "山田太郎"))
        Dim f As DRAREREX_Entry = OpenEntry()
        Try
            ' A freshly loaded screen counts as unchanged, so Button3 stops with E0006.
            Assert.True(f.Mitouroku_Chk())
            f.Button3.PerformClick()
            Assert.Equal(Msg("E0006"), f.ToolStripStatusLabel1.Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub A_known_pair_fills_the_insured_fields()
        WriteClaims(Claim("81330011", "1234567", "山田太郎"))
        Dim f As DRAREREX_Entry = OpenEntry()
        Try
            ' The focus moves drive the lookup: once both numbers are in and focus moves on, the
            ' master row for the pair fills TextBox9, ComboBox4, TextBox11, TextBox12, ComboBox1
            ' and TextBox19. DoEvents lets the queued focus events run before the asserts.
            f.TextBox4.Focus()
            f.TextBox4.Text = "81330011"
            f.TextBox5.Focus()
            f.TextBox5.Text = "1234567"
            f.TextBox9.Focus()
            Application.DoEvents()
            Assert.Equal("山田太郎", f.TextBox9.Text)
            Assert.Equal("1", f.ComboBox4.Text)
            Assert.Equal("3450612", f.TextBox11.Text)
            Assert.Equal("06130017", f.TextBox12.Text)
            Assert.Equal("2", f.ComboBox1.Text)
            Assert.Equal("記号1", f.TextBox19.Text)
        Finally
            f.Close()
        End Try
    End Sub
End Class
