' Provides the data-entry form for welfare medical expense claim records, kept as rows in the
' shared CommFESD001 work table and written to a file under the program's data folder. The form's
' controls are copied to CommFESD001's field set by Set_TextBoxToWkTbl and back by
' Set_WkTblToTextBox. Fixing_Chk compares the form against that field set to tell whether the user
' has edited anything. Tbl_PosRow selects the row being shown: when it equals Tbl_MaxRow the form
' holds a new, unsaved record, and any smaller value means an existing row is loaded. The
' Previous, Next and Save handlers validate through Input_Chk, then add or modify rows and move
' the pointer. Save writes the whole table with Write_FESD001File, and the flags sw_Gam and sw_Mod
' record whether a stored row is on screen and whether the table holds unsaved changes.
Imports Comm_TFRE
Imports Comm_FESD001
Imports Comm_Conf
Imports Comm_HihoInfo

Public Class DRAREREX_Entry
    '-------------------------------------------------------------------------------
    ' 福祉医療費請求書入力（DRAREREX_Entry.vb)
    '-------------------------------------------------------------------------------

    ' ヒントメッセージ格納用変数
    Private HintMsg_Nyugai As New Text.StringBuilder  ' 入外区分
    ''' <summary>
    ''' Each builder holds the code list shown in lblhint next to its combo box; Set_HintMsg refills
    ''' them and ComboBox_GotFocus copies their text into the label.
    ''' </summary>
    Private HintMsg_Ipan As New Text.StringBuilder    ' 一般後期区分
    Private HintMsg_Tokushu As New Text.StringBuilder ' 特殊区分
    Private HintMsg_Seibetu As New Text.StringBuilder ' 性別
    Private HintMsg_KyufuWari As New Text.StringBuilder    ' 給付割合


    ''' <summary>
    ''' 1 while the form shows a row read from the work table (so navigating away modifies that
    ''' row), 0 while it shows a new entry (so Next appends a row instead).
    ''' </summary>
    Private sw_Gam As Integer = 0
    ''' <summary>
    ''' Set to 1 whenever the work table is changed by an add or modify and reset to 0 only after
    ''' Save writes the file; Mitouroku_Chk treats 1 as unsaved data even when the form itself
    ''' matches the field set.
    ''' </summary>
    Private sw_Mod As Integer = 0

    ' 画面ロード
    Private Sub DRAREREX_Entry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Order matters: Display_Init fills the form, then Set_TextBoxToWkTbl copies that content
        ' into CommFESD001's fields so Fixing_Chk reports "unchanged" until the user edits, and
        ' only then is Sp_GamName set to this form's name. Any exception from these steps is shown
        ' in a message box instead of stopping the load.
        Try
            ' The form must see keys before its controls so the form-level KeyDown and KeyPress
            ' handlers can turn Enter into focus movement.
            Me.KeyPreview = True
            Me.SetStyle(ControlStyles.StandardDoubleClick, False)                ' ダブルクリックは無効にする

            ' 初期項目表示処理
            Display_Init()

            ' 福祉医療費請求書情報　テーブルへの再表示処理
            Set_TextBoxToWkTbl()

            ' 画面名を共通情報に設定
            CommTFRE.Sp_GamName = Me.Name

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub
    '
    Sub Display_Init()
        ' TxtBox_Cls must run before File_FESD001_Read because the file name is built from
        ' TextBox1 and TextBox2, which TxtBox_Cls loads from CommConf. Exceptions are rethrown to
        ' the Load or button handler that called this.
        Try

            Call TxtBox_Cls()
            Call Label_Cls()
            Call Button_Cls()
            Call Set_HintMsg()

            TextBox3.Focus()

            ' When Sp_GamName still holds the list screen's name, the row at the current
            ' Tbl_PosRow is shown instead of rereading the file, and sw_Gam = 1 marks it as an
            ' existing row.
            If CommTFRE.Sp_GamName = "DRAREREX_List" Then
                ' 福祉医療費請求書情報　テーブルロード
                Call CommFESD001.Read_Row_FESD001(CommFESD001.Tbl_PosRow)           ' 過去入力画面の情報を読込

                Call Set_WkTblToTextBox()                                       ' FESD001からTextBoxにセット
                sw_Gam = 1

                ' Row 0 is the first row, so Previous is disabled there because there is nothing
                ' earlier to go to.
                If CommFESD001.Tbl_PosRow <= 0 Then
                    Button1.Enabled = False
                Else
                    Button1.Enabled = True
                End If
            Else
                ' 福祉医療費請求書情報　ファイル読込
                Call File_FESD001_Read()
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
    Sub File_FESD001_Read()

        Try

            ' 福祉医療費請求書情報　初期読込
            CommFESD001.FilePath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\data\" & CommTFRE.Get_FileName(TextBox2.Text, TextBox1.Text)
            CommFESD001.SetTable_FESD001()                                          ' FESD001へのファイルデータ（データ）セット
            ' An empty file leaves the pointer at 0 with Previous disabled.
            If CommFESD001.Get_RowCnt() <= 0 Then
                Button1.Enabled = False
                CommFESD001.Tbl_PosRow = 0                                          ' 現在ポインタ
            Else
                ' The pointer is placed one past the rows read, on the new-entry slot. For
                ' example, with 3 rows Tbl_PosRow becomes 3, and Previous decrements it to 2
                ' before reading.
                CommFESD001.Tbl_PosRow = CommFESD001.Get_RowCnt()                       ' 現在ポインタ
                Button1.Enabled = True
            End If

            ' The form now shows a blank new entry, not a stored row.
            sw_Gam = 0

        Catch ex As Exception
            Throw

        End Try
    End Sub
    ''' <summary>
    ''' Resets every input to a blank new entry. It is used at load and after a record is appended
    ''' or saved, so it rebuilds the combo lists and limits each time.
    ''' </summary>
    Sub TxtBox_Cls()

        ' These limits also drive auto-advance in TextBox_KeyPress, which sends TAB on the key
        ' that fills a box. Changing a value here changes when focus jumps.
        TextBox1.MaxLength = 10
        TextBox2.MaxLength = 5
        TextBox3.MaxLength = 5
        TextBox4.MaxLength = 8
        TextBox5.MaxLength = 7
        TextBox9.MaxLength = 200
        TextBox11.MaxLength = 7
        TextBox12.MaxLength = 8
        TextBox13.MaxLength = 7
        TextBox14.MaxLength = 2
        TextBox16.MaxLength = 7
        TextBox17.MaxLength = 7
        TextBox18.MaxLength = 6
        TextBox19.MaxLength = 78
        TextBox20.MaxLength = 38
        TextBox21.MaxLength = 8
        TextBox22.MaxLength = 7
        TextBox23.MaxLength = 200

        ' Code and number fields turn the IME off so only direct characters are typed; name,
        ' symbol and remarks fields start in hiragana.
        TextBox1.ImeMode = ImeMode.Off
        TextBox2.ImeMode = ImeMode.NoControl
        TextBox3.ImeMode = ImeMode.Off
        TextBox4.ImeMode = ImeMode.Off
        TextBox5.ImeMode = ImeMode.Off
        TextBox9.ImeMode = ImeMode.Hiragana
        TextBox11.ImeMode = ImeMode.Off
        TextBox12.ImeMode = ImeMode.Off
        TextBox13.ImeMode = ImeMode.Off
        TextBox14.ImeMode = ImeMode.Off
        TextBox16.ImeMode = ImeMode.Off
        TextBox17.ImeMode = ImeMode.Off
        TextBox18.ImeMode = ImeMode.Off
        TextBox19.ImeMode = ImeMode.Hiragana
        TextBox20.ImeMode = ImeMode.NoControl
        TextBox21.ImeMode = ImeMode.Off
        TextBox22.ImeMode = ImeMode.Off
        TextBox23.ImeMode = ImeMode.Hiragana

        ' The institution number and claim month come from configuration rather than being
        ' cleared, because they identify the data file and are split into the stored record
        ' fields.
        TextBox1.Text = CommConf.Conf_IryoNum
        TextBox2.Text = CommConf.Conf_SeikyuYM
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox9.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox16.Text = ""
        TextBox17.Text = ""
        TextBox18.Text = ""
        TextBox19.Text = ""
        TextBox20.Text = ""
        TextBox21.Text = ""
        TextBox22.Text = ""
        TextBox23.Text = ""

        ' Each Tag holds its label's caption so the status and error messages that receive the Tag
        ' name the field.
        TextBox3.Tag = Label3.Text
        TextBox4.Tag = Label4.Text
        TextBox5.Tag = Label5.Text
        TextBox9.Tag = Label9.Text
        TextBox11.Tag = Label11.Text
        TextBox12.Tag = Label12.Text
        TextBox13.Tag = Label13.Text
        TextBox14.Tag = Label14.Text
        TextBox16.Tag = Label16.Text
        TextBox17.Tag = Label17.Text
        TextBox18.Tag = Label18.Text
        TextBox19.Tag = Label19.Text
        TextBox20.Tag = Label20.Text
        TextBox21.Tag = Label21.Text
        TextBox22.Tag = Label22.Text
        TextBox23.Tag = Label23.Text

        ComboBox1.Tag = Label6.Text
        ComboBox2.Tag = Label7.Text
        ComboBox3.Tag = Label8.Text
        ComboBox4.Tag = Label10.Text
        ComboBox5.Tag = Label15.Text

        ' Counts and amounts (TextBox14, 16, 17, 18, 22) are right-aligned; the other fields stay
        ' left-aligned.
        TextBox1.TextAlign = HorizontalAlignment.Left
        TextBox2.TextAlign = HorizontalAlignment.Left
        TextBox3.TextAlign = HorizontalAlignment.Left
        TextBox4.TextAlign = HorizontalAlignment.Left
        TextBox5.TextAlign = HorizontalAlignment.Left
        TextBox9.TextAlign = HorizontalAlignment.Left
        TextBox11.TextAlign = HorizontalAlignment.Left
        TextBox12.TextAlign = HorizontalAlignment.Left
        TextBox13.TextAlign = HorizontalAlignment.Left
        TextBox14.TextAlign = HorizontalAlignment.Right
        TextBox16.TextAlign = HorizontalAlignment.Right
        TextBox17.TextAlign = HorizontalAlignment.Right
        TextBox18.TextAlign = HorizontalAlignment.Right
        TextBox19.TextAlign = HorizontalAlignment.Left
        TextBox20.TextAlign = HorizontalAlignment.Left
        TextBox21.TextAlign = HorizontalAlignment.Left
        TextBox22.TextAlign = HorizontalAlignment.Right
        TextBox23.TextAlign = HorizontalAlignment.Left

        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False

        ' The keys of the shared code tables become the selectable codes. After Sorted is switched
        ' on, the inserted empty string sorts ahead of any key, so index 0 is the blank choice.
        ComboBox1.Items.Clear()

        For Each cst As DictionaryEntry In CommTFRE.Hash_Nyugai
            ComboBox1.Items.Add(CStr(cst.Key))
        Next

        ComboBox1.Sorted = True
        ComboBox1.Items.Insert(0, "")

        ComboBox2.Items.Clear()

        For Each cst As DictionaryEntry In CommTFRE.Hash_Ipan
            ComboBox2.Items.Add(CStr(cst.Key))
        Next

        ComboBox2.Sorted = True
        ComboBox2.Items.Insert(0, "")

        ComboBox3.Items.Clear()

        For Each cst As DictionaryEntry In CommTFRE.Hash_Tokushu
            ComboBox3.Items.Add(CStr(cst.Key))
        Next

        ComboBox3.Sorted = True
        ComboBox3.Items.Insert(0, "")

        ComboBox4.Items.Clear()

        For Each cst As DictionaryEntry In CommTFRE.Hash_Seibetu
            ComboBox4.Items.Add(CStr(cst.Key))
        Next

        ComboBox4.Sorted = True
        ComboBox4.Items.Insert(0, "")

        ComboBox5.Items.Clear()

        For Each cst As DictionaryEntry In CommTFRE.Hash_KyufuWari
            ComboBox5.Items.Add(CStr(cst.Key))
        Next

        ComboBox5.Sorted = True
        ComboBox5.Items.Insert(0, "")

        ' Every code is a single character, which also makes ComboBox_KeyPress advance after one
        ' accepted key.
        ComboBox1.MaxLength = 1
        ComboBox2.MaxLength = 1
        ComboBox3.MaxLength = 1
        ComboBox4.MaxLength = 1
        ComboBox5.MaxLength = 1

        ' Index 0 is the blank entry added above, so each combo starts empty.
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ComboBox3.SelectedIndex = 0
        ComboBox4.SelectedIndex = 0
        ComboBox5.SelectedIndex = 0

        ' When the institution number begins with "35", 一般後期区分 is forced to "1" and locked, and
        ' the stored field is set too, so the baseline for Fixing_Chk matches the locked value.
        ' Other numbers leave the combo editable.
        If Mid(TextBox1.Text, 1, 2) = "35" Then
            ComboBox2.Text = "1"                              ' 一般後期区分設定
            CommFESD001.FESD001_IpanKbn = "1"
            ComboBox2.Enabled = False
            ComboBox2.DropDownStyle = ComboBoxStyle.DropDownList

        Else
            ComboBox2.Enabled = True
            ComboBox2.DropDownStyle = ComboBoxStyle.DropDown
        End If

    End Sub
    Sub Button_Cls()
        ' One resource stream feeds all four bitmaps, and the four Image assignments each build a
        ' new Bitmap from it.
        Dim butpic As System.IO.Stream

        ' The resource name is prefixed with the root namespace "DRAREREX". Renaming either the
        ' namespace or the icon file makes the lookup return Nothing.
        butpic = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("DRAREREX.APPTL.ICO")

        Button5.Image = New System.Drawing.Bitmap(butpic)
        Button5.ImageAlign = Drawing.ContentAlignment.MiddleLeft

        Button6.Image = New System.Drawing.Bitmap(butpic)
        Button6.ImageAlign = Drawing.ContentAlignment.MiddleLeft

        Button7.Image = New System.Drawing.Bitmap(butpic)
        Button7.ImageAlign = Drawing.ContentAlignment.MiddleLeft

        Button8.Image = New System.Drawing.Bitmap(butpic)
        Button8.ImageAlign = Drawing.ContentAlignment.MiddleLeft

        ' Button5 only shows the icon and stays disabled; the other three open their dialogs
        ' through Button_Click.
        Button5.Enabled = False
    End Sub
    '-------------------------------------------------------------------------------
    ' ラベルの文字色をクリア
    '-------------------------------------------------------------------------------
    Sub Label_Cls()
        ' Returns every caption to black. The validation and button handlers call this first,
        ' before a failing check passes its label to ErrMsgDispOut.
        Label3.ForeColor = Color.Black
        Label4.ForeColor = Color.Black
        Label5.ForeColor = Color.Black
        Label6.ForeColor = Color.Black
        Label7.ForeColor = Color.Black
        Label8.ForeColor = Color.Black
        Label9.ForeColor = Color.Black
        Label10.ForeColor = Color.Black
        Label11.ForeColor = Color.Black
        Label12.ForeColor = Color.Black
        Label13.ForeColor = Color.Black
        Label14.ForeColor = Color.Black
        Label15.ForeColor = Color.Black
        Label16.ForeColor = Color.Black
        Label17.ForeColor = Color.Black
        Label18.ForeColor = Color.Black
        Label19.ForeColor = Color.Black
        Label20.ForeColor = Color.Black
        Label21.ForeColor = Color.Black
        Label22.ForeColor = Color.Black
        Label23.ForeColor = Color.Black

    End Sub
    '-------------------------------------------------------------------------------
    ' Set_HintMsg：ヒントメッセージ設定
    '-------------------------------------------------------------------------------
    Sub Set_HintMsg()
        ' Setting Length to 0 empties the builder so repeated Display_Init calls do not append the
        ' lists twice.
        HintMsg_Nyugai.Length = 0
        HintMsg_Nyugai.Append("1:本人・家族入院" & vbCrLf)
        HintMsg_Nyugai.Append("2:本人・家族外来" & vbCrLf)
        HintMsg_Nyugai.Append("3:未就学者入院" & vbCrLf)
        HintMsg_Nyugai.Append("4:未就学者外来" & vbCrLf)
        HintMsg_Nyugai.Append("7:高齢者一般入院" & vbCrLf)
        HintMsg_Nyugai.Append("8:高齢者一般外来" & vbCrLf)
        HintMsg_Nyugai.Append("9:高齢者7割入院" & vbCrLf)
        HintMsg_Nyugai.Append("0:高齢者7割外来")

        HintMsg_Ipan.Length = 0
        HintMsg_Ipan.Append("1:一般" & vbCrLf)
        HintMsg_Ipan.Append("2:後期")

        HintMsg_Tokushu.Length = 0
        HintMsg_Tokushu.Append("2:限度額2万円" & vbCrLf)
        HintMsg_Tokushu.Append("5:限度額1万円")

        HintMsg_Seibetu.Length = 0
        HintMsg_Seibetu.Append("1:男性" & vbCrLf)
        HintMsg_Seibetu.Append("2:女性")

        HintMsg_KyufuWari.Length = 0
        HintMsg_KyufuWari.Append("7:7割" & vbCrLf)
        HintMsg_KyufuWari.Append("8:8割" & vbCrLf)
        HintMsg_KyufuWari.Append("9:9割")
    End Sub

    ''' <summary>
    ''' Selecting all text means the next key replaces the old value, which TextBox_KeyPress relies
    ''' on when it counts SelectionLength toward the auto-advance limit.
    ''' </summary>
    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs) Handles TextBox4.GotFocus, TextBox3.GotFocus, TextBox9.GotFocus, TextBox5.GotFocus, TextBox1.GotFocus, TextBox16.GotFocus, TextBox17.GotFocus, TextBox14.GotFocus, TextBox13.GotFocus, TextBox12.GotFocus, TextBox11.GotFocus, TextBox23.GotFocus, TextBox22.GotFocus, TextBox21.GotFocus, TextBox20.GotFocus, TextBox19.GotFocus, TextBox18.GotFocus, TextBox2.GotFocus
        Dim tBox As TextBox = DirectCast(sender, TextBox)

        tBox.SelectAll()

        ' TextBox1 and TextBox2 carry no Tag, so the status line is simply cleared instead of
        ' showing the G0005 field prompt.
        If tBox Is TextBox1 Or tBox Is TextBox2 Then
            ToolStripStatusLabel1.Text = String.Empty
        Else
            CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0005", tBox.Tag, "")

        End If

        ' Any hint opened by a combo box is hidden once a text box takes focus.
        lblhint.Visible = False
    End Sub
    Private Sub TextBox_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox4.MouseClick, TextBox3.MouseClick, TextBox9.MouseClick, TextBox5.MouseClick, TextBox1.MouseClick, TextBox16.MouseClick, TextBox17.MouseClick, TextBox14.MouseClick, TextBox13.MouseClick, TextBox12.MouseClick, TextBox11.MouseClick, TextBox23.MouseClick, TextBox22.MouseClick, TextBox21.MouseClick, TextBox20.MouseClick, TextBox19.MouseClick, TextBox18.MouseClick, TextBox2.MouseClick

    End Sub
    ''' <summary>
    ''' Each combo shows the field prompt and opens lblhint, filled with its code list, just to its
    ''' right.
    ''' </summary>
    Private Sub ComboBox_GotFocus(sender As Object, e As EventArgs) Handles ComboBox4.GotFocus, ComboBox3.GotFocus, ComboBox2.GotFocus, ComboBox1.GotFocus, ComboBox5.GotFocus
        Dim SendObj As ComboBox = DirectCast(sender, ComboBox)

        Try

            CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0005", SendObj.Tag, "")

            Select Case SendObj.Name
                Case "ComboBox1"
                    ' The label sits 2 pixels to the right of the combo. Its height grows with the
                    ' number of lines, for example 105 for the eight 入外区分 codes and 30 for
                    ' two-line lists.
                    lblhint.Top = ComboBox1.Top
                    lblhint.Left = ComboBox1.Left + ComboBox1.Width + 2
                    lblhint.Width = 130
                    lblhint.Height = 105
                    lblhint.Text = HintMsg_Nyugai.ToString()
                    lblhint.Visible = True
                Case "ComboBox2"
                    lblhint.Top = ComboBox2.Top
                    lblhint.Left = ComboBox2.Left + ComboBox2.Width + 2
                    lblhint.Width = 80
                    lblhint.Height = 30
                    lblhint.Text = HintMsg_Ipan.ToString()
                    lblhint.Visible = True
                Case "ComboBox3"
                    lblhint.Top = ComboBox3.Top
                    lblhint.Left = ComboBox3.Left + ComboBox3.Width + 2
                    lblhint.Width = 130
                    lblhint.Height = 30
                    lblhint.Text = HintMsg_Tokushu.ToString()
                    lblhint.Visible = True
                Case "ComboBox4"
                    lblhint.Top = ComboBox4.Top
                    lblhint.Left = ComboBox4.Left + ComboBox4.Width + 2
                    lblhint.Width = 80
                    lblhint.Height = 30
                    lblhint.Text = HintMsg_Seibetu.ToString()
                    lblhint.Visible = True
                Case "ComboBox5"
                    lblhint.Top = ComboBox5.Top
                    lblhint.Left = ComboBox5.Left + ComboBox5.Width + 2
                    lblhint.Width = 80
                    lblhint.Height = 45
                    lblhint.Text = HintMsg_KyufuWari.ToString()
                    lblhint.Visible = True
                Case Else
                    lblhint.Visible = False
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try

    End Sub
    ''' <summary>
    ''' Runs when focus leaves either the burden-number box or the recipient-number box, and looks
    ''' up the insured person once both hold text.
    ''' </summary>
    Private Sub TextBox_LostFocus(sender As Object, e As EventArgs) Handles TextBox4.LostFocus, TextBox5.LostFocus

        Try
            ' Nothing is looked up until both numbers are non-blank, so leaving the first box of
            ' the pair does nothing.
            If Trim(TextBox4.Text) = "" Or Trim(TextBox5.Text) = "" Then
            Else
                CommHihoInfo.Select_Table_HihoInfo(Trim(TextBox4.Text), Trim(TextBox5.Text))

                ' An empty name from Select_Table_HihoInfo counts as no match, and the form is
                ' left as typed.
                If CommHihoInfo.HihoInfo_Name = "" Then
                Else
                    TextBox9.Text = CommHihoInfo.HihoInfo_Name
                    ' Assigning SelectedText writes into each combo's edit text in place of its
                    ' current selection rather than picking a list item.
                    ComboBox4.SelectedText = CommHihoInfo.HihoInfo_Sex
                    TextBox11.Text = CommHihoInfo.HihoInfo_BirthDay
                    TextBox12.Text = CommHihoInfo.HihoInfo_HokenNum
                    ComboBox5.SelectedText = CommHihoInfo.HihoInfo_Wariai
                    TextBox19.Text = CommHihoInfo.HihoInfo_HihoKigo
                    TextBox20.Text = CommHihoInfo.HihoInfo_HihoNum
                    ComboBox1.SelectedText = CommHihoInfo.HihoInfo_Nyugai
                    ComboBox2.SelectedText = CommHihoInfo.HihoInfo_Ipan
                    TextBox21.Text = CommHihoInfo.HihoInfo_KouhiFutan
                    ' After a match the fields just filled are skipped and input resumes at the
                    ' day count.
                    TextBox14.Focus()

                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try

    End Sub
    ''' <summary>
    ''' Each button shows its own status-line guidance while focused; Button4's message includes the
    ''' form caption and the dialog buttons' messages include the button text.
    ''' </summary>
    Private Sub Button_GotFocus(sender As Object, e As EventArgs) Handles Button4.GotFocus, Button3.GotFocus, Button2.GotFocus, Button1.GotFocus, Button8.GotFocus, Button7.GotFocus, Button6.GotFocus, Button5.GotFocus
        Dim btn As Button = DirectCast(sender, Button)
        Try
            Select Case btn.Name

                Case "Button1"
                    CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0007", "", "")

                Case "Button2"
                    CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0008", "", "")

                Case "Button3"
                    CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0009", "", "")

                Case "Button4"
                    CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0010", Me.Text, "")

                Case "Button5", "Button6", "Button7", "Button8"
                    CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0011", btn.Text, "")

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub


    ' EnterキーをTABキー変換
    Private Sub DRAREREX_Entry_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        '押されたキーがEnterキーかどうか調べる
        If e.KeyCode = Keys.Enter AndAlso Not e.Control Then
            'Enterキーが押されていれば、TABキーを押した時と同じ動作をさせる
            Me.SelectNextControl(Me.ActiveControl, Not e.Shift, True, True, True)
        End If

    End Sub

    ''' <summary>
    ''' Marking Enter as handled keeps it from reaching the focused control as a character, since
    ''' KeyDown has already moved focus.
    ''' </summary>
    Private Sub DRAREREX_Entry_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        'Enterキーの時は、処理済みとする
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Filters digits for the numeric boxes, then sends TAB when the key fills the box up to
    ''' MaxLength.
    ''' </summary>
    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
                                                                               TextBox4.KeyPress, _
                                                                               TextBox3.KeyPress, _
                                                                               TextBox9.KeyPress, _
                                                                               TextBox5.KeyPress, _
                                                                               TextBox1.KeyPress, _
                                                                               TextBox2.KeyPress, _
                                                                               TextBox16.KeyPress, _
                                                                               TextBox17.KeyPress, _
                                                                               TextBox14.KeyPress, _
                                                                               TextBox13.KeyPress, _
                                                                               TextBox12.KeyPress, _
                                                                               TextBox11.KeyPress, _
                                                                               TextBox23.KeyPress, _
                                                                               TextBox22.KeyPress, _
                                                                               TextBox21.KeyPress, _
                                                                               TextBox20.KeyPress, _
                                                                               TextBox19.KeyPress, _
                                                                               TextBox18.KeyPress

        Dim SendObj As TextBox = DirectCast(sender, TextBox)
        Try
            Select Case SendObj.Name
                ' Only these numeric fields are filtered; the name, symbol, remarks, institution
                ' and claim-month boxes accept any character.
                Case "TextBox3", "TextBox4", "TextBox5", "TextBox11", "TextBox12", "TextBox13", "TextBox14", "TextBox16", "TextBox17", "TextBox18", "TextBox21", "TextBox22"
                    '   数値項目　チェック
                    '   入力チェック
                    CommTFRE.Numeric_InputChk(sender, e)
            End Select
            Dim s As String = SendObj.Text
            ' KeyPress runs before the character is inserted, and the key replaces any selected
            ' text. Length - SelectionLength = MaxLength - 1 therefore means this key fills the
            ' field, and the queued TAB moves on after it. Example: TextBox3 has MaxLength 5, so
            ' with four digits typed, focus advances on the fifth. Backspace and rejected keys are
            ' excluded so they never jump away. Changing any MaxLength also changes when
            ' auto-advance happens.
            If e.KeyChar <> ControlChars.Back AndAlso Not e.Handled AndAlso s.Length - SendObj.SelectionLength = SendObj.MaxLength - 1 Then '入力文字数が最大値に達した時
                '自動的にTABキーを押したことにする
                SendKeys.Send("{TAB}")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try

    End Sub

    ''' <summary>
    ''' All five combos hold one-character codes and go through the same numeric filter.
    ''' </summary>
    Private Sub ComboBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ComboBox5.KeyPress, ComboBox4.KeyPress, ComboBox3.KeyPress, ComboBox2.KeyPress, ComboBox1.KeyPress

        Dim SendObj As ComboBox = DirectCast(sender, ComboBox)
        Try

            Select Case SendObj.Name
                Case "ComboBox1", "ComboBox2", "ComboBox3", "ComboBox4", "ComboBox5"
                    '   数値項目　チェック
                    '   入力チェック
                    Call CommTFRE.Numeric_InputChk_cmb(sender, e)
            End Select
            Dim s As String = SendObj.Text
            ' Every combo has MaxLength 1, so Length - SelectionLength = 0 means the first accepted
            ' key typed into an empty box, or over its selected text, moves focus on.
            If e.KeyChar <> ControlChars.Back AndAlso Not e.Handled AndAlso s.Length - SendObj.SelectionLength = SendObj.MaxLength - 1 Then '入力文字数が最大値に達した時
                '自動的にTABキーを押したことにする
                SendKeys.Send("{TAB}")
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try

    End Sub

    ' テキストボックスのデータ-->ワークテーブル（次へボタン、前へボタン、登録ボタン）
    Sub Set_TextBoxToWkTbl()

        ' Copies the form into CommFESD001's current field set, which then serves as the row image
        ' for RowAdd and Modify and as the baseline for Fixing_Chk.
        Try

            ' The 10-character institution number is split into parts of 2, 1 and 7 characters:
            ' "1234567890" becomes "12", "3" and "4567890".
            CommFESD001.FESD001_Todofuken = Mid(Trim(TextBox1.Text), 1, 2)
            CommFESD001.FESD001_Tensu = Mid(Trim(TextBox1.Text), 3, 1)
            CommFESD001.FESD001_Iryokikan = Mid(Trim(TextBox1.Text), 4, 7)
            CommFESD001.FESD001_ShinYYMM = Trim(TextBox3.Text)
            CommFESD001.FESD001_Fukufutan = Trim(TextBox4.Text)
            CommFESD001.FESD001_Fukujukyu = Trim(TextBox5.Text)
            CommFESD001.FESD001_Nyugai = Trim(ComboBox1.Text)
            CommFESD001.FESD001_IpanKbn = Trim(ComboBox2.Text)
            CommFESD001.FESD001_Tokushu = Trim(ComboBox3.Text)
            CommFESD001.FESD001_Name = Trim(TextBox9.Text)
            CommFESD001.FESD001_Sex = Trim(ComboBox4.Text)
            CommFESD001.FESD001_Birthday = Trim(TextBox11.Text)
            CommFESD001.FESD001_Hokensha = Trim(TextBox12.Text)
            CommFESD001.FESD001_NyuinYMD = Trim(TextBox13.Text)
            CommFESD001.FESD001_Nisu = Trim(TextBox14.Text)
            CommFESD001.FESD001_Wariai = Trim(ComboBox5.Text)
            CommFESD001.FESD001_Fukutensu = Trim(TextBox16.Text)
            CommFESD001.FESD001_Fukuseikyu = Trim(TextBox17.Text)
            CommFESD001.FESD001_Itibu = Trim(TextBox18.Text)
            CommFESD001.FESD001_Hihokigo = Trim(TextBox19.Text)
            CommFESD001.FESD001_Hihoban = Trim(TextBox20.Text)
            CommFESD001.FESD001_Kouhifutan = Trim(TextBox21.Text)
            CommFESD001.FESD001_Kouhitensu = Trim(TextBox22.Text)
            ' The remarks keep leading spaces and lose only trailing ones, while every other field
            ' is trimmed on both sides. Because Fixing_Chk compares untrimmed text, a field with
            ' surrounding spaces still counts as edited after this copy.
            CommFESD001.FESD001_Biko = RTrim(TextBox23.Text)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ' ワークテーブルのデータ-->テキストボックス（前へボタン、次へボタン、過去入力画面へのデータセット）
    Sub Set_WkTblToTextBox()

        ' Shows the current field set on the form. TextBox1 and TextBox2 are left alone because
        ' they come from configuration and not from the row.
        Try

            TextBox3.Text = CommFESD001.FESD001_ShinYYMM
            TextBox4.Text = CommFESD001.FESD001_Fukufutan
            TextBox5.Text = CommFESD001.FESD001_Fukujukyu
            ComboBox1.Text = CommFESD001.FESD001_Nyugai
            ComboBox2.Text = CommFESD001.FESD001_IpanKbn
            ComboBox3.Text = CommFESD001.FESD001_Tokushu
            ComboBox4.Text = CommFESD001.FESD001_Sex
            TextBox9.Text = CommFESD001.FESD001_Name
            TextBox11.Text = CommFESD001.FESD001_Birthday
            TextBox12.Text = CommFESD001.FESD001_Hokensha
            TextBox13.Text = CommFESD001.FESD001_NyuinYMD
            TextBox14.Text = CommFESD001.FESD001_Nisu
            ComboBox5.Text = CommFESD001.FESD001_Wariai
            TextBox16.Text = CommFESD001.FESD001_Fukutensu
            TextBox17.Text = CommFESD001.FESD001_Fukuseikyu
            TextBox18.Text = CommFESD001.FESD001_Itibu
            TextBox19.Text = CommFESD001.FESD001_Hihokigo
            TextBox20.Text = CommFESD001.FESD001_Hihoban
            TextBox21.Text = CommFESD001.FESD001_Kouhifutan
            TextBox22.Text = CommFESD001.FESD001_Kouhitensu
            TextBox23.Text = CommFESD001.FESD001_Biko

            ' The admission date may have just been filled for a code that does not use it, so its
            ' enabled state and caption are refreshed after the copy.
            Nyugai_Chk()                                                          ' 入院年月日背景色用

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ' 入院年月日背景色用
    Sub Nyugai_Chk()

        ' Codes "1", "3", "7" and "9" (and a blank code) keep the admission date enterable and
        ' mark its caption with "(*)". Any other code clears, disables and greys the box, so no
        ' stale date is stored; Input_Chk requires the date only for those four codes.
        Try
            If ComboBox1.Text = "" Then
                TextBox13.Enabled = True
                TextBox13.TabStop = True
                TextBox13.BackColor = Color.White
                Label13.Text = "入院年月日(*)"
            ElseIf ComboBox1.Text = "1" Or ComboBox1.Text = "3" Or ComboBox1.Text = "7" Or ComboBox1.Text = "9" Then
                TextBox13.Enabled = True
                TextBox13.TabStop = True
                TextBox13.BackColor = Color.White
                Label13.Text = "入院年月日(*)"
            Else
                TextBox13.Text = ""
                TextBox13.Enabled = False
                TextBox13.TabStop = False
                TextBox13.BackColor = Color.Silver
                Label13.Text = "入院年月日"
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '   次へボタン　クリック処理
    '　 - ワークテーブルに行追加
    '　 - 次のレコード表示
    '-------------------------------------------------------------------------------
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Next: the form is validated first, and a failure leaves the form and pointer unchanged.
        Try
            If Input_Chk() = False Then
                Exit Sub
            Else
                ' Pointer at Tbl_MaxRow means the form is the new-entry slot.
                If CommFESD001.Tbl_MaxRow = CommFESD001.Tbl_PosRow Then
                    ' 過去入力画面から遷移の時で変更あり
                    If sw_Gam = 0 Then
                        If Fixing_Chk() = False Then
                            ' A difference from the baseline marks the table as holding unsaved
                            ' changes.
                            sw_Mod = 1
                        End If
                        'テキストボックスのデータ-->ワークテーブル
                        Call Set_TextBoxToWkTbl()
                        ' ワークテーブルに行追加
                        Call CommFESD001.RowAdd_FESD001()                                   ' FESD001への行追加
                        ' The pointer stays on the new-entry slot so the cleared form below is the
                        ' next new record.
                        CommFESD001.Tbl_PosRow = CommFESD001.Tbl_MaxRow                     '現在ポインター
                    Else
                        'テキストボックスのデータ-->ワークテーブル
                        Call Set_TextBoxToWkTbl()
                        ' ワークテーブルの行修正
                        Call CommFESD001.Modify_Row_FESD001(CommFESD001.Tbl_PosRow)         ' FESD001の行更新
                    End If

                    ' 項目を初期化する
                    Call TxtBox_Cls()
                    ' After clearing, the blank form is copied into the field set so it becomes
                    ' the new baseline and Fixing_Chk reports it unchanged.
                    Call Set_TextBoxToWkTbl()
                    TextBox3.Focus()
                    sw_Gam = 0
                Else
                    ' 過去入力画面から遷移の時で変更あり
                    If Fixing_Chk() = False Then
                        sw_Mod = 1
                    End If

                    'テキストボックスのデータ-->ワークテーブル
                    Call Set_TextBoxToWkTbl()
                    ' ワークテーブルの行修正
                    Call CommFESD001.Modify_Row_FESD001(CommFESD001.Tbl_PosRow)             ' FESD001の行更新

                    ' Saves the shown row and steps forward. For example, with Tbl_MaxRow 3 and
                    ' Tbl_PosRow 1, row 1 is modified and row 2 is read.
                    CommFESD001.Tbl_PosRow = CommFESD001.Tbl_PosRow + 1                     ' 現在ポインター
                    If CommFESD001.Tbl_PosRow > 0 Then
                        Button1.Enabled = True
                    End If
                    ' Stepping onto Tbl_MaxRow reaches the new-entry slot, so a blank form is
                    ' shown instead of reading a row.
                    If CommFESD001.Tbl_MaxRow = CommFESD001.Tbl_PosRow Then
                        ' 項目を初期化する
                        Call TxtBox_Cls()
                        Call Set_TextBoxToWkTbl()
                        TextBox3.Focus()
                        sw_Gam = 0
                        CommFESD001.Tbl_PosRow = CommFESD001.Tbl_MaxRow                     ' 現在ポインター
                    Else
                        ' ワークテーブルのデータ-->テキストボックス
                        Call CommFESD001.Read_Row_FESD001(CommFESD001.Tbl_PosRow)           ' 過去入力画面の情報を読込

                        Call Set_WkTblToTextBox()                                       ' FESD001からTextBoxにセット
                        sw_Gam = 1
                    End If
                End If
            End If

            ' Previous is re-enabled from the row count rather than the pointer, so any stored row
            ' makes it available.
            If CommFESD001.Get_RowCnt() <= 0 Then
                Button1.Enabled = False
            Else
                Button1.Enabled = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    '   前へボタン　クリック処理
    '　 - 前のレコードに戻る
    '　 - テキストボックス初期化 & 表示
    '-------------------------------------------------------------------------------
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Previous: the current form is saved into the table before the pointer moves back.
        Try
            Call Label_Cls()

            ' When an existing row is shown it must pass validation before being written back.
            If CommFESD001.Tbl_MaxRow <> CommFESD001.Tbl_PosRow Then
                ' 次へボタンを一度でも押された時
                If Input_Chk() = False Then
                    Exit Sub
                End If
            Else
                ' 一度も押されていない時
                If Fixing_Chk() = False Then
                    ' On the new-entry slot, an edited form is validated and appended as a row so
                    ' it is not lost; an untouched blank form is dropped without validation.
                    If Input_Chk() = False Then
                        Exit Sub
                    End If
                    ' テキストボックスのデータ-->ワークテーブル
                    Call Set_TextBoxToWkTbl()

                    Call CommFESD001.RowAdd_FESD001()                                   ' FESD001への行追加

                    sw_Gam = 0
                    sw_Mod = 1
                End If
            End If

            ' A stored row on screen is written back before moving, with sw_Mod raised only when
            ' something differs.
            If sw_Gam = 1 Then
                If Fixing_Chk() = False Then
                    sw_Mod = 1
                End If
                'テキストボックスのデータ-->ワークテーブル
                Call Set_TextBoxToWkTbl()
                ' ワークテーブルの行修正
                Call CommFESD001.Modify_Row_FESD001(CommFESD001.Tbl_PosRow)                 ' FESD001の行更新
            End If

            ' Moves to the previous row. For example, from pointer 3 with three rows, row 2 is
            ' read and shown.
            CommFESD001.Tbl_PosRow = CommFESD001.Tbl_PosRow - 1                             '現在ポインター

            ' ワークテーブルのデータ-->テキストボックス
            Call CommFESD001.Read_Row_FESD001(CommFESD001.Tbl_PosRow)                       ' 過去入力画面の情報を読込

            Call Set_WkTblToTextBox()                                                       ' FESD001からTextBoxにセット

            ' Row 0 disables Previous. A negative pointer is clamped to 0 so later arithmetic
            ' starts from the first row.
            Select Case CommFESD001.Tbl_PosRow
                Case 0
                    Button1.Enabled = False
                Case Is < 0
                    CommFESD001.Tbl_PosRow = 0
                    Button1.Enabled = False
                Case Is > 0
                    Button1.Enabled = True
            End Select
            sw_Gam = 1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '   保存ボタン　クリック処理
    '　 - テキストボックス初期化 & 表示
    '-------------------------------------------------------------------------------
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' Save: the current form goes into the table and then the whole table is written to the
        ' file.
        Try

            Call Label_Cls()

            If Fixing_Chk() = False Then
                If Input_Chk() = False Then
                    Exit Sub
                End If
            Else
                ' 訂正無
                If sw_Mod = 0 Then
                    ' The form matches the baseline and no earlier change is pending, so there is
                    ' nothing to write and E0006 is shown instead.
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label0, "E0006", "", "")
                    Exit Sub
                End If
            End If

            ' 保存処理
            If MsgBox(String.Format(CommTFRE.Hash_MsgMst("M0001"), "入力された福祉医療費請求書の登録を行います。" & vbCrLf), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "福祉医療費請求書の登録確認") = MsgBoxResult.No Then
                Exit Sub
            End If

            ' On the new-entry slot an edited form is appended and the form reset to a blank
            ' baseline; an unedited blank form is not appended but the file is still written.
            If CommFESD001.Tbl_MaxRow = CommFESD001.Tbl_PosRow Then
                If Fixing_Chk() = False Then
                    'テキストボックスのデータ-->ワークテーブル
                    Call Set_TextBoxToWkTbl()
                    ' ワークテーブルに行追加
                    Call CommFESD001.RowAdd_FESD001()                                   ' FESD001への行追加
                    CommFESD001.Tbl_PosRow = CommFESD001.Tbl_MaxRow                     '現在ポインター
                End If

                ' 項目を初期化する
                Call TxtBox_Cls()
                Call Set_TextBoxToWkTbl()
                TextBox3.Focus()
                sw_Gam = 0
            Else
                'テキストボックスのデータ-->ワークテーブル
                Call Set_TextBoxToWkTbl()
                ' ワークテーブルの行修正
                Call CommFESD001.Modify_Row_FESD001(CommFESD001.Tbl_PosRow)             ' FESD001の行更新
            End If

            ' ワークテーブル全行出力
            Call CommFESD001.Write_FESD001File()                                        ' FESD001ファイル出力

            ' The pointer is clamped and Previous enabled by the same rule as in Button1_Click.
            Select Case CommFESD001.Tbl_PosRow
                Case 0
                    Button1.Enabled = False
                Case Is < 0
                    CommFESD001.Tbl_PosRow = 0
                    Button1.Enabled = False
                Case Is > 0
                    Button1.Enabled = True
            End Select
            ' Only after the file write does the table count as saved.
            sw_Mod = 0

            CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0001", "福祉医療費請求書", "")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when all 21 compared controls equal CommFESD001's current fields exactly,
    ''' case and spaces included. TextBox1 and TextBox2 are not compared, and because And is not
    ''' short-circuiting every pair is evaluated.
    ''' </summary>
    Function Fixing_Chk() As Boolean

        Try
            '  全てのテキストボックス　編集チェック
            If TextBox3.Text = CommFESD001.FESD001_ShinYYMM And
               TextBox4.Text = CommFESD001.FESD001_Fukufutan And
               TextBox5.Text = CommFESD001.FESD001_Fukujukyu And
               ComboBox1.Text = CommFESD001.FESD001_Nyugai And
               ComboBox2.Text = CommFESD001.FESD001_IpanKbn And
               ComboBox3.Text = CommFESD001.FESD001_Tokushu And
               ComboBox4.Text = CommFESD001.FESD001_Sex And
               TextBox9.Text = CommFESD001.FESD001_Name And
               TextBox11.Text = CommFESD001.FESD001_Birthday And
               TextBox12.Text = CommFESD001.FESD001_Hokensha And
               TextBox13.Text = CommFESD001.FESD001_NyuinYMD And
               TextBox14.Text = CommFESD001.FESD001_Nisu And
               ComboBox5.Text = CommFESD001.FESD001_Wariai And
               TextBox16.Text = CommFESD001.FESD001_Fukutensu And
               TextBox17.Text = CommFESD001.FESD001_Fukuseikyu And
               TextBox18.Text = CommFESD001.FESD001_Itibu And
               TextBox19.Text = CommFESD001.FESD001_Hihokigo And
               TextBox20.Text = CommFESD001.FESD001_Hihoban And
               TextBox21.Text = CommFESD001.FESD001_Kouhifutan And
               TextBox22.Text = CommFESD001.FESD001_Kouhitensu And
               TextBox23.Text = CommFESD001.FESD001_Biko Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Throw
        End Try


    End Function

    ''' <summary>
    ''' Checks fields in screen order and stops at the first failure, focusing that control and
    ''' showing its error. Each Exit Function returns the Boolean default False, so True is returned
    ''' only when every check passes.
    ''' </summary>
    Function Input_Chk() As Boolean
        Try
            Call Label_Cls()

            ' 診療年月
            If Trim(TextBox3.Text) = "" Then
                TextBox3.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label3, "E0001", TextBox3.Tag, "")
                Exit Function
            End If
            '桁数チェック
            If TextBox3.Text.Length <> 5 Then
                ' The month must be exactly five characters before its format is checked by
                ' IsGYYMM.
                TextBox3.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label3, "E0012", TextBox3.Tag, 5)
                Exit Function
            End If

            ' 診療年月（YYMM)
            If CommTFRE.IsGYYMM(TextBox3.Text) = False Then
                TextBox3.Focus()
                TextBox3.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label3, "E0002", TextBox3.Tag, "")
                Exit Function
            End If

            '   診療年月は前月以前でチェック
            If TextBox2.Text <= TextBox3.Text Then
                ' The values are compared as strings, so with both five digits the order matches
                ' numeric order. The month must be earlier than the claim month: with TextBox2
                ' "30105", a month of "30105" is rejected and "30104" passes.
                TextBox3.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label3, "E0017", TextBox3.Tag, "")
                Exit Function

            End If

            ' 負担者番号  ８１から始まり、かつ（ゲタ）０＋６桁＋チェックデジットの桁数１桁であること。
            ' 福祉医療費負担者番号（Null)
            If Trim(TextBox4.Text) = "" Then
                TextBox4.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label4, "E0001", TextBox4.Tag, "")
                Exit Function
            End If
            '桁数チェック
            If TextBox4.Text.Length <> 8 Then
                TextBox4.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label4, "E0012", TextBox4.Tag, 8)
                Exit Function
            End If
            ' 福祉医療費負担者番号の頭は８１から始まり
            If Mid(TextBox4.Text, 1, 2) <> "81" Then
                ' The burden number must be 8 characters beginning with "81".
                TextBox4.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label4, "E0002", TextBox4.Tag, "")
                Exit Function
            End If

            ' チェックデジットチェック
            If CommTFRE.GetChkCode(TextBox4.Text) <> Mid(TextBox4.Text, TextBox4.Text.Length, 1) Then
                ' The last character must equal the check code GetChkCode computes for the whole
                ' number.
                TextBox4.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label4, "E0013", TextBox4.Tag, "")
                Exit Function
            End If

            ' 受給者番号（Null)
            If Trim(TextBox5.Text) = "" Then
                TextBox5.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label5, "E0001", TextBox5.Tag, "")
                Exit Function
            End If
            '桁数チェック　受給者番号は７桁固定
            If TextBox5.Text.Length <> 7 Then
                TextBox5.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label5, "E0012", TextBox5.Tag, 7)
                Exit Function
            End If

            ' 入外区分（Null)
            If Trim(ComboBox1.Text) = "" Then
                ComboBox1.Focus()
                ComboBox1.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label6, "E0001", ComboBox1.Tag, "")
                Exit Function
            End If

            ' 入外区分リスト参照チェック
            If CommTFRE.Get_HashData(CommTFRE.Hash_Nyugai, ComboBox1.Text) = "" Then
                ' A code typed directly into a combo is accepted only if it is a key of the code
                ' table; an empty lookup result means not found.
                ComboBox1.Focus()
                ComboBox1.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label6, "E0003", ComboBox1.Tag, "")
                Exit Function
            End If

            ' 一般後期区分（Null)
            If Trim(ComboBox2.Text) = "" Then
                ComboBox2.Focus()
                ComboBox2.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label7, "E0001", ComboBox2.Tag, "")
                Exit Function
            End If
            ' 一般後期区分参照チェック
            If CommTFRE.Get_HashData(CommTFRE.Hash_Ipan, ComboBox2.Text) = "" Then
                ComboBox2.Focus()
                ComboBox2.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label7, "E0003", ComboBox2.Tag, "")
                Exit Function
            End If

            ' 一般後期区分（Null)
            If Trim(ComboBox2.Text) = "" Then
                ComboBox2.Focus()
                ComboBox2.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label7, "E0001", ComboBox2.Tag, "")
                Exit Function
            End If
            ' 一般後期区分参照チェック
            If CommTFRE.Get_HashData(CommTFRE.Hash_Ipan, ComboBox2.Text) = "" Then
                ComboBox2.Focus()
                ComboBox2.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label7, "E0003", ComboBox2.Tag, "")
                Exit Function
            End If
            ' 特殊区分参照チェック
            If Trim(ComboBox3.Text) <> "" Then
                ' 特殊区分 may be blank, but a non-blank code must exist in its table.
                If CommTFRE.Get_HashData(CommTFRE.Hash_Tokushu, ComboBox3.Text) = "" Then
                    ComboBox3.Focus()
                    ComboBox3.SelectAll()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label8, "E0003", ComboBox3.Tag, "")
                    Exit Function
                End If
            End If
            ' 氏名（Null)
            If Trim(TextBox9.Text) = "" Then
                TextBox9.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label9, "E0001", TextBox9.Tag, "")
                Exit Function
            End If
            ' 使用不可文字チェック（カンマ）**************************************************************
            If InStr(TextBox9.Text, ",") > 0 Then
                ' Commas are refused in free-text fields, here and in the symbol, number and
                ' remarks fields below.
                TextBox9.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label9, "E0004", TextBox9.Tag, "")
                Exit Function
            End If

            ' 文字列チェック
            If LenB(TextBox9.Text) > 200 Then
                ' The limit counts Shift_JIS bytes, not characters: 100 full-width characters (200
                ' bytes) pass, while 101 fail even though MaxLength allows 200 characters.
                TextBox9.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label9, "E0014", TextBox9.Tag, "")
                Exit Function
            End If

            ' 性別（Null)
            If Trim(ComboBox4.Text) = "" Then
                ComboBox4.Focus()
                ComboBox4.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label10, "E0001", ComboBox4.Tag, "")
                Exit Function
            End If
            ' 性別リスト参照チェック
            If CommTFRE.Get_HashData(CommTFRE.Hash_Seibetu, ComboBox4.Text) = "" Then
                ComboBox4.Focus()
                ComboBox4.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label10, "E0003", ComboBox4.Tag, "")
                Exit Function
            End If

            ' 生年月日（Null)
            If Trim(TextBox11.Text) = "" Then
                TextBox11.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label11, "E0001", TextBox11.Tag, "")
                Exit Function
            End If
            '桁数チェック
            If TextBox11.Text.Length <> 7 Then
                TextBox11.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label11, "E0012", TextBox11.Tag, 7)
                Exit Function
            End If
            ' 生年月日（GYYMMDD)
            If CommTFRE.IsGYYMMDD(TextBox11.Text) = False Then
                TextBox11.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label11, "E0002", TextBox11.Tag, "")
                Exit Function
            End If
            '   生年月日は月初以前でチェック
            If TextBox2.Text + "01" <= TextBox11.Text Then
                ' Appending "01" turns the claim month into its first day for a 7-character string
                ' comparison. With TextBox2 "30105" the cutoff is "3010501": that date or later is
                ' rejected and "3010430" passes.
                TextBox11.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label11, "E0017", TextBox11.Tag, "")
                Exit Function

            End If
            ' 保険者番号（Null)
            If Trim(TextBox12.Text) = "" Then
                TextBox12.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label12, "E0001", TextBox12.Tag, "")
                Exit Function
            End If
            ' チェックデジットチェック
            If CommTFRE.GetChkCode(TextBox12.Text) <> Mid(TextBox12.Text, TextBox12.Text.Length, 1) Then
                TextBox12.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label12, "E0013", TextBox12.Tag, "")
                Exit Function
            End If

            ' The admission date is required and checked only for the inpatient codes that
            ' Nyugai_Chk leaves enabled.
            If ComboBox1.Text = "1" Or ComboBox1.Text = "3" Or ComboBox1.Text = "7" Or ComboBox1.Text = "9" Then

                ' 入院年月日（Null)
                If Trim(TextBox13.Text) = "" Then
                    TextBox13.Focus()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label13, "E0001", TextBox13.Tag, "")
                    Exit Function
                End If

                '桁数チェック
                If TextBox13.Text.Length <> 7 Then
                    TextBox13.Focus()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label13, "E0012", TextBox13.Tag, 7)
                    Exit Function
                End If

                ' 入院年月日（GYYMMDD)
                If CommTFRE.IsGYYMMDD(TextBox13.Text) = False Then
                    TextBox13.Focus()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label13, "E0002", TextBox13.Tag, "")
                    Exit Function
                End If
                '   入院年月日は月初以前でチェック
                If TextBox2.Text + "01" <= TextBox13.Text Then
                    TextBox13.Focus()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label13, "E0017", TextBox13.Tag, "")
                    Exit Function

                End If
            End If

            ' 診療日（通院・入院）
            If Trim(TextBox14.Text) = "" Then
                TextBox14.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label14, "E0001", TextBox14.Tag, "")
                Exit Function
            End If

            ' 給付割合
            If Trim(ComboBox5.Text) = "" Then
                ' A blank 給付割合 is filled with "7" before the lookup, so it passes and is then
                ' saved by the caller's Set_TextBoxToWkTbl.
                ComboBox5.Text = "7"
            End If
            ' 給付割合リスト参照チェック
            If CommTFRE.Get_HashData(CommTFRE.Hash_KyufuWari, ComboBox5.Text) = "" Then
                ComboBox5.Focus()
                ComboBox5.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label15, "E0003", ComboBox5.Tag, "")
                Exit Function
            End If

            ' 福祉点数(Null)
            If Trim(TextBox16.Text) = "" Then
                TextBox16.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label16, "E0001", TextBox16.Tag, "")
                Exit Function
            End If
            ' ０チェック
            If (Integer.Parse(Trim(TextBox16.Text))) = 0 Then
                ' All-zero input such as "00000" parses to 0 and is rejected. Text Integer.Parse
                ' cannot read raises an exception that is rethrown to the caller's handler.
                TextBox16.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label16, "E0002", TextBox16.Tag, "")
                Exit Function
            End If

            ' 福祉請求額(Null)
            If Trim(TextBox17.Text) = "" Then
                TextBox17.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label17, "E0001", TextBox17.Tag, "")
                Exit Function
            End If
            ' ０チェック
            If (Integer.Parse(Trim(TextBox17.Text))) = 0 Then
                TextBox17.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label17, "E0002", TextBox17.Tag, "")
                Exit Function
            End If

            ' 使用不可文字チェック（カンマ）**************************************************************
            If InStr(TextBox19.Text, ",") > 0 Then
                TextBox19.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label19, "E0004", TextBox19.Tag, "")
                Exit Function
            End If
            ' 文字列チェック
            If LenB(TextBox19.Text) > 78 Then
                TextBox19.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label19, "E0014", TextBox19.Tag, "")
                Exit Function
            End If

            ' 使用不可文字チェック（カンマ）**************************************************************
            If InStr(TextBox20.Text, ",") > 0 Then
                TextBox20.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label20, "E0004", TextBox20.Tag, "")
                Exit Function
            End If
            ' 文字列チェック
            If LenB(TextBox20.Text) > 38 Then
                TextBox20.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label20, "E0014", TextBox20.Tag, "")
                Exit Function
            End If

            ' 公費負担者番号 is optional; when present it must be 8 characters, must not begin with "81"
            ' (the prefix the welfare burden number requires), and must pass the check digit.
            If TextBox21.Text.Length <> 0 Then
                '桁数チェック
                If TextBox21.Text.Length <> 8 Then
                    TextBox21.Focus()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label21, "E0012", TextBox21.Tag, 8)
                    Exit Function
                End If

                ' 公費負担者番号の頭は８１以外
                If Mid(TextBox21.Text, 1, 2) = "81" Then
                    TextBox21.Focus()
                    TextBox21.SelectAll()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label21, "E0002", TextBox21.Tag, "")
                    Exit Function
                End If

                ' チェックデジットチェック
                If CommTFRE.GetChkCode(TextBox21.Text) <> Mid(TextBox21.Text, TextBox21.Text.Length, 1) Then
                    TextBox21.Focus()
                    CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label21, "E0013", TextBox21.Tag, "")
                    Exit Function
                End If
            End If

            ' 使用不可文字チェック（カンマ）**************************************************************
            If InStr(TextBox23.Text, ",") > 0 Then
                TextBox23.Focus()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label23, "E0004", TextBox23.Tag, "")
                Exit Function
            End If
            ' 文字列チェック
            If LenB(TextBox23.Text) > 200 Then
                TextBox23.Focus()
                TextBox23.SelectAll()
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label23, "E0014", TextBox23.Tag, "")
                Exit Function
            End If
        Catch ex As Exception
            Throw

        End Try
        ' Reached only when no check exited early.
        Return True
    End Function
    ''' <summary>
    ''' Returns the byte length of the text in Shift_JIS, where ASCII counts 1 and full-width
    ''' characters count 2. For example, "AB" gives 2 and two kanji give 4.
    ''' </summary>
    Function LenB(strTargetData As String) As Integer

        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strTargetData)

    End Function
    '-------------------------------------------------------------------------------
    '   入外区分　フォーカス喪失時
    '-------------------------------------------------------------------------------
    Private Sub ComboBox1_LostFocus(sender As Object, e As EventArgs) Handles ComboBox1.LostFocus
        ' Re-evaluates whether the admission date applies as soon as the user leaves the 入外区分
        ' combo.
        Nyugai_Chk()
    End Sub

    '-------------------------------------------------------------------------------
    '   閉じるボタン　クリック処理
    '　 - 終了処理
    '-------------------------------------------------------------------------------
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Close: asks for confirmation when there is unsaved data, and the dialog defaults to No.
        Try
            Call Label_Cls()
            ' False covers both an edited form and table changes not yet written by Save.
            If Mitouroku_Chk() = False Then
                If MsgBox(String.Format(CommTFRE.Hash_MsgMst("M0001"), "保存されていないデータがあります。変更/登録内容が破棄されますが" & vbCrLf & "画面を閉じても"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "未登録確認") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    ' 未登録チェック
    Function Mitouroku_Chk() As Boolean
        ' Returns True only when the form equals the baseline and sw_Mod is 0. Every other case
        ' falls to the end and returns the default False.
        Try

            ' 項目全て同じ場合は登録済みとみなす
            If Fixing_Chk() = False Or sw_Mod = 1 Then
            Else
                Return True
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    '-------------------------------------------------------------------------------
    '   請求書一覧表、請求書印刷、請求書ファイル出力　クリック処理
    '-------------------------------------------------------------------------------
    Private Sub Button_Click(sender As Object, e As EventArgs) Handles Button6.Click, Button7.Click, Button8.Click
        ' Opens the list, print or output dialog modally, then rebuilds this form once it closes.
        Dim btn As Button = DirectCast(sender, Button)
        Try

            Call Label_Cls()

            ' 別画面に後からすぐ戻ってこれる様に遷移時にチェックしとく
            If GamenSeni_Chk() = False Then
                ' Validation failed or the user declined to discard unsaved data, so no dialog
                ' opens.
                Exit Sub

            End If
            Select Case btn.Name

                Case "Button6"
                    ' The list dialog opens only when FormOpen_Chk allows it; otherwise E0016 is
                    ' shown and nothing changes.
                    If CommTFRE.FormOpen_Chk("DRAREREX_List") = False Then             ' 個別一覧選択メニュー
                        CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label0, "E0016", "", "")
                        Exit Sub
                    End If
                    Dim frm As New DRAREREX_List
                    ' ShowDialog blocks until the dialog closes, and Dispose then releases it
                    ' because a modal form is not disposed on close.
                    frm.ShowDialog(Me)
                    frm.Dispose()
                Case "Button7"
                    Dim frm As New DRAREREX_Print
                    frm.ShowDialog(Me)
                    frm.Dispose()
                Case "Button8"
                    Dim frm As New DRAREREX_OutPut
                    frm.ShowDialog(Me)
                    frm.Dispose()
            End Select
            ' Display_Init rebuilds the screen after the dialog closes, either from the row at
            ' Tbl_PosRow or by rereading the file. Work-table changes not yet saved are lost,
            ' which is why GamenSeni_Chk asks first.
            Call Display_Init()

            ' 福祉医療費請求書情報　テーブルへの再表示処理
            Set_TextBoxToWkTbl()

            ' 画面名を共通情報に設定
            CommTFRE.Sp_GamName = Me.Name

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try

    End Sub
    ' 画面遷移時チェック
    Function GamenSeni_Chk() As Boolean
        ' Returns True when the user may leave for another screen: an edited form must pass
        ' Input_Chk, and unsaved data needs a Yes to discard.
        Try

            If Fixing_Chk() = False Then
                If Input_Chk() = False Then
                    ' Exit Function returns the default False, which tells Button_Click to stay on
                    ' this form.
                    Exit Function
                End If
            End If

            ' 未登録チェック
            If Mitouroku_Chk() = False Then

                If MsgBox(String.Format(CommTFRE.Hash_MsgMst("M0001"), "保存されていないデータがあります。変更/登録内容が破棄されますが" & vbCrLf & "画面遷移して"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "未登録確認") = MsgBoxResult.No Then
                    Exit Function

                End If
            End If
        Catch ex As Exception
            Throw
        End Try
        ' Reached only when validation passed and the user did not refuse.
        Return True
    End Function

End Class
