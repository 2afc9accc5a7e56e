' Asks for a billing year-month, checks that a matching data file exists, and then writes one
' two-row block per record of a loaded table into an Excel template sheet, which it then prints.
' Button1_Click sets the shared Comm_FESD001.CommFESD001.FilePath first, because Input_Chk tests
' that path. Only after the user confirms does List_Out run. List_Out calls SetTable_FESD001
' before it reads Tbl_FESD001, and it calls Read_Row_FESD001 for each row before reading the
' FESD001_* fields. Enter is turned into moving focus between controls, and the year-month box
' hands focus on by itself once it is full.
Imports System.IO
Imports System.Reflection
Imports SELTARIA.COMN


Public Class DRAREREX_Print
    ''' <summary>
    ''' The template is opened from the tmp folder beside the executable; the output file under the
    ''' xlsx folder is deleted and saved again on every run.
    ''' </summary>
    Const CON_TMPFILE As String = "Tmp.xlsx"
    Const CON_OUTFILE As String = "PrintOut.xlsx"
    Const CON_SHEETNM As String = "請求書リスト"
    ''' <summary>
    ''' Header column: row 1 gets the institution number and row 2 gets the typed year-month.
    ''' </summary>
    Const CON_COL_HEAD As Integer = 11
    ''' <summary>
    ''' These columns are passed as the third argument of SetData for the first row of each record
    ''' block; the remark goes on the block's second row at column 8, which is hard-coded in
    ''' List_Out.
    ''' </summary>
    Const CON_COL_SINRYOYM As Integer = 2 '診療年月
    Const CON_COL_FUKUFUTAN As Integer = 8 '福祉負担区分
    Const CON_COL_FUKUJUKYU As Integer = 15 '福祉受給者番号
    Const CON_COL_NYUGAI As Integer = 21 '入外
    Const CON_COL_IPAN As Integer = 25 'Ｉ判
    Const CON_COL_TOKUSHU As Integer = 30 '特種事由
    Const CON_COL_NAME As Integer = 34 '氏名
    Const CON_COL_SEX As Integer = 47 '性別
    Const CON_COL_BIRTHDAY As Integer = 50 '生年月日
    Const CON_COL_HOKENNUM As Integer = 58 '保険者番号
    Const CON_COL_NYUINYMD As Integer = 64 '入院年月日
    Const CON_COL_SINDAY As Integer = 72 '診療日数
    Const CON_COL_WARIAI As Integer = 76 '割合
    Const CON_COL_SEIKYUTEN As Integer = 79 '請求点数
    Const CON_COL_SEIKYUGAKU As Integer = 85 '請求額
    Const CON_COL_ITIBU As Integer = 91 '一部
    Const CON_COL_HIHOKIGO As Integer = 97 '被保険者記号
    Const CON_COL_HIHONUM As Integer = 109 '被保険者記号/被保険者番号(枝番)
    Const CON_COL_FUTANNUM As Integer = 121 '公費負担者番号
    Const CON_COL_KOUHITEN As Integer = 128 '公費点数


    ''' <summary>
    ''' Runs once when the form loads and sets up the single input box and the shared screen name.
    ''' </summary>
    Private Sub DRAREREX_Print_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.KeyPreview = True
            Me.SetStyle(ControlStyles.StandardDoubleClick, False)

            '項目(テキストボックス、ラベル)の初期設定
            ' テキストボックスの整数部桁数設定
            TextBox1.MaxLength = 5
            ' テキストボックスのIME設定
            TextBox1.ImeMode = ImeMode.NoControl

            ' TextBox1のタグ初期化
            TextBox1.Tag = Label1.Text
            ' Pre-fills the box with the billing year-month from shared configuration, so the user
            ' can usually print straight away.
            TextBox1.Text = Comm_Conf.CommConf.Conf_SeikyuYM
            TextBox1.Focus()

            '親画面で処理を行っているため、親フォーム名を格納
            Comm_TFRE.CommTFRE.Sp_GamName = Me.Name
        Catch ex As Exception
            ' エラーの場合
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub
    ''' <summary>
    ''' Selecting all means a typed digit replaces the whole value; TextBox_KeyPress counts that
    ''' replacement through SelectionLength.
    ''' </summary>
    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus
        Dim tBox As TextBox = DirectCast(sender, TextBox)

        tBox.SelectAll()

        Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0005", CStr(tBox.Tag), "")
    End Sub

    Private Sub TextBox_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseClick

    End Sub
    ''' <summary>
    ''' KeyPreview, set at load, lets the form see Enter before the control does; Shift+Enter moves
    ''' backward and Ctrl+Enter is left alone.
    ''' </summary>
    Private Sub DRAREREX_Print_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter AndAlso Not e.Control Then
            'エンターキーならTabキー入力に変換
            Me.SelectNextControl(Me.ActiveControl, Not e.Shift, True, True, True)
        End If
    End Sub
    ''' <summary>
    ''' KeyDown has already moved focus, so this only marks the Return character handled to stop the
    ''' beep.
    ''' </summary>
    Private Sub DRAREREX_Print_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            'EnterキーによるBeep音をキャンセル
            e.Handled = True
        End If
    End Sub
    '以下KeyPressイベントハンドラ
    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tBox As TextBox = DirectCast(sender, TextBox)
        Dim str_Check As String
        Dim str_Name As String

        Try
            str_Check = tBox.Text
            str_Name = tBox.Name
            ' Matching on the control name lets more text boxes share this handler; if
            ' Numeric_InputChk sets e.Handled, the auto-advance test below is skipped, so a
            ' rejected key never moves focus.
            Select Case str_Name
                Case "TextBox1"
                    '## 数値入力チェック
                    Call Comm_TFRE.CommTFRE.Numeric_InputChk(sender, e)
            End Select

            '最大文字数に達したら自動的に次のコントロールへフォーカスを移す
            If (e.KeyChar <> ChrW(Keys.Back)) AndAlso Not e.Handled AndAlso
               (str_Check.Length - tBox.SelectionLength = tBox.MaxLength - 1) Then
                ' Text does not yet include the key being typed, and the key replaces any selected
                ' text. When MaxLength-1 characters (4 of 5) are left, an accepted keystroke fills
                ' the box and focus moves on.
                SendKeys.Send("{TAB}")
            End If
        Catch ex As Exception
            ' エラーの場合
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    ''' <summary>
    ''' Each button shows its own status-bar guidance when it gains focus; Button2's message is
    ''' built from the form's caption.
    ''' </summary>
    Private Sub Button_GotFocus(sender As Object, e As EventArgs) Handles Button1.GotFocus, Button2.GotFocus
        '処理概要：ボタンにフォーカスが遷移した場合に実行
        '
        '**************************************************
        Dim bName As Button = DirectCast(sender, Button)

        Try
            Select Case bName.Name
                Case "Button1"
                    '## フォーカスにより表示するメッセージの取得
                    Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0022", bName.Text, "")
                Case "Button2"
                    Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0010", Me.Text, "")
            End Select

        Catch ex As Exception
            '## エラー時の処理
            ' エラーの場合
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub
    ''' <summary>
    ''' Resets the item label to black, so a colour left by an earlier error, passed to
    ''' ErrMsgDispOut with Label1, does not carry over.
    ''' </summary>
    Public Sub Label_Cls()
        '処理概要：項目のラベルを初期化する
        '
        '**************************************************

        ' ラベルの色を黒にセット
        Label1.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' The path must be built before Input_Chk, which only tests whether a file exists at
    ''' Comm_FESD001.CommFESD001.FilePath. The file name comes from Get_FileName using the typed
    ''' year-month and the configured institution number.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            'ラベルの色を黒にセット
            Call Label_Cls()

            'パス生成
            Comm_FESD001.CommFESD001.FilePath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\data\" & Comm_TFRE.CommTFRE.Get_FileName(TextBox1.Text, Comm_Conf.CommConf.Conf_IryoNum)

            ' Input_Chk has already shown the error and moved focus, so this only stops.
            If Not Input_Chk() Then
                Exit Sub
            End If

            '印刷確認
            If MsgBox(String.Format(CStr(Comm_TFRE.CommTFRE.Hash_MsgMst("M0001")), "印刷処理を実行します。"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "リスト印刷の確認") = MsgBoxResult.No Then
                ' No is the default button, so pressing Enter on the prompt cancels without
                ' touching the workbook.
                Exit Sub
            End If

            ' A False result means saving failed and the error is already shown; exceptions from
            ' List_Out reach the Catch below instead.
            If Not List_Out() Then
                Exit Sub
            End If

            'メッセージ出力
            Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0004", "福祉医療費請求書リスト", "")
        Catch ex As Exception
            ' エラーの場合
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form with no confirmation and no cleanup of its own.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '処理概要：クローズボタン選択時の処理
        '
        '**************************************************
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False after focusing TextBox1 and showing a status error; exceptions are rethrown to
    ''' the caller rather than reported here.
    ''' </summary>
    Public Function Input_Chk() As Boolean
        '処理概要：入力値のチェック処理
        '
        '**************************************************
        Input_Chk = False

        Try
            ' Trim makes a box holding only spaces count as empty.
            If Trim(TextBox1.Text) = "" Then
                ' 「empty」エラーMSG(Text1)
                Call TextBox1.Focus()
                Call Comm_TFRE.CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0001", CStr(TextBox1.Tag), "")
                Exit Function
            End If
            ' The data file must exist before List_Out starts; otherwise the "no matching data"
            ' message is shown and nothing is printed.
            If System.IO.File.Exists(Comm_FESD001.CommFESD001.FilePath) = False Then
                ' 「該当データなし」エラーMSG(Text1)
                Call TextBox1.Focus()
                Call Comm_TFRE.CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0010", "", "")
                Exit Function
            End If
        Catch ex As Exception
            ' エラーの場合
            Throw
        End Try

        Input_Chk = True
    End Function


    ''' <summary>
    ''' Fills the sheet from Tbl_FESD001 and then saves and prints it. It returns True unless the
    ''' save fails, and exceptions propagate. Whatever happens, Finally closes Excel, hides the
    ''' progress bar, re-enables Panel1 and restores the cursor.
    ''' </summary>
    Public Function List_Out() As Boolean
        '処理概要：リスト出力
        '**************************************************
        Dim xlsData As New ExcelInfo(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\tmp\" & CON_TMPFILE, CON_SHEETNM)
        ' File.Delete raises no error when the file is missing, so the first run works without an
        ' existing output.
        Dim str_chkfile As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\xlsx\" & CON_OUTFILE '出力ファイル格納
        ' Record rows are int_SetLine + int_GetCnt_Loop, so the first block lands on rows 6–7 and
        ' each record adds 2.
        Dim int_SetLine As Integer = 5 'エクセル開始位置
        Dim int_GetCnt_Loop As Integer = 1 'エクセル出力カウント
        Dim str_Day As String = ""

        List_Out = False

        Try
            '## カーソルビジー
            Me.Cursor = Cursors.WaitCursor
            '## 印刷中メッセージ出力
            Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0019", "", "")
            ' DoEvents lets the busy message and cursor repaint before the long write begins.
            My.Application.DoEvents()

            '## 印刷データ出力
            File.Delete(str_chkfile)

            ' 印刷テーブルを読み込む
            Call Comm_FESD001.CommFESD001.SetTable_FESD001()

            'Book Open
            Call xlsData.FileSave(str_chkfile, False)

            ' シートNo設定
            Call xlsData.SheetNew(xlsData.GetSheetName(1).Value)
            '対象医療機関
            Call xlsData.SetData(Comm_Conf.CommConf.Conf_IryoNum, 1, CON_COL_HEAD)
            '診療年月
            Call xlsData.SetData(TextBox1.Text, 2, CON_COL_HEAD)

            ' 印刷
            If Not Comm_FESD001.CommFESD001.Tbl_FESD001.Rows.Count = 0 Then

                ' プログレスバー初期化
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Minimum = 0
                ' Value is set to i + 1 after each record, so it reaches Maximum exactly on the
                ' last row.
                ToolStripProgressBar1.Maximum = Comm_FESD001.CommFESD001.Tbl_FESD001.Rows.Count
                '入力項目の非活性化
                Panel1.Enabled = False

                ' Record i writes row 6 + 2i and its remark row 7 + 2i, then copies both rows two
                ' rows down to form the next block. For example, i = 0 fills rows 6–7 and copies
                ' their borders to rows 8–9.
                For i As Integer = 0 To (Comm_FESD001.CommFESD001.Tbl_FESD001.Rows.Count - 1)
                    '読み込めた場合、列番号を取得
                    Call Comm_FESD001.CommFESD001.Read_Row_FESD001(i)

                    '**************請求書リスト*********************

                    '診療年月
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_ShinYYMM, int_SetLine + int_GetCnt_Loop, CON_COL_SINRYOYM)

                    '福祉負担区分
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Fukufutan, int_SetLine + int_GetCnt_Loop, CON_COL_FUKUFUTAN)

                    '福祉受給者番号
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Fukujukyu, int_SetLine + int_GetCnt_Loop, CON_COL_FUKUJUKYU)

                    '入外
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Nyugai, int_SetLine + int_GetCnt_Loop, CON_COL_NYUGAI)

                    'Ｉ判
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_IpanKbn, int_SetLine + int_GetCnt_Loop, CON_COL_IPAN)

                    '特種事由
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Tokushu, int_SetLine + int_GetCnt_Loop, CON_COL_TOKUSHU)

                    '氏名
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Name, int_SetLine + int_GetCnt_Loop, CON_COL_NAME)

                    '性別
                    Call xlsData.SetData(IIf(Comm_FESD001.CommFESD001.FESD001_Sex = "1", "男", "女"), int_SetLine + int_GetCnt_Loop, CON_COL_SEX)

                    '生年月日
                    str_Day = Comm_TFRE.CommTFRE.Get_HashData(Comm_Nengo.CommNengo.Hash_NengoMst, Mid(Comm_FESD001.CommFESD001.FESD001_Birthday, 1, 1))
                    ' Takes a 7-character value whose first character is an era code looked up in
                    ' Hash_NengoMst, followed by characters 2–3, 4–5 and 6–7 joined with slashes,
                    ' so "Xaabbcc" becomes the era text plus "aa/bb/cc".
                    str_Day = str_Day & Mid(Comm_FESD001.CommFESD001.FESD001_Birthday, 2, 2) & "/" & Mid(Comm_FESD001.CommFESD001.FESD001_Birthday, 4, 2) & "/" & Mid(Comm_FESD001.CommFESD001.FESD001_Birthday, 6, 2)

                    Call xlsData.SetData(str_Day, int_SetLine + int_GetCnt_Loop, CON_COL_BIRTHDAY)

                    '保険者番号
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Hokensha, int_SetLine + int_GetCnt_Loop, CON_COL_HOKENNUM)

                    ' A blank admission date writes an empty string, so the copied template cell
                    ' holds nothing for this record.
                    If Trim(Comm_FESD001.CommFESD001.FESD001_NyuinYMD) <> "" Then
                        '入院年月日
                        str_Day = Comm_TFRE.CommTFRE.Get_HashData(Comm_Nengo.CommNengo.Hash_NengoMst, Mid(Comm_FESD001.CommFESD001.FESD001_NyuinYMD, 1, 1))
                        str_Day = str_Day & Mid(Comm_FESD001.CommFESD001.FESD001_NyuinYMD, 2, 2) & "/" & Mid(Comm_FESD001.CommFESD001.FESD001_NyuinYMD, 4, 2) & "/" & Mid(Comm_FESD001.CommFESD001.FESD001_NyuinYMD, 6, 2)
                        Call xlsData.SetData(str_Day, int_SetLine + int_GetCnt_Loop, CON_COL_NYUINYMD)
                    Else
                        Call xlsData.SetData(String.Empty, int_SetLine + int_GetCnt_Loop, CON_COL_NYUINYMD)
                    End If

                    '診療日数
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Nisu, int_SetLine + int_GetCnt_Loop, CON_COL_SINDAY)

                    '割合
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Wariai, int_SetLine + int_GetCnt_Loop, CON_COL_WARIAI)

                    '請求点数
                    Call xlsData.SetData(CType(Comm_FESD001.CommFESD001.FESD001_Fukutensu, Integer).ToString("#,0"), int_SetLine + int_GetCnt_Loop, CON_COL_SEIKYUTEN)

                    '請求額
                    Call xlsData.SetData(CType(Comm_FESD001.CommFESD001.FESD001_Fukuseikyu, Integer).ToString("#,0"), int_SetLine + int_GetCnt_Loop, CON_COL_SEIKYUGAKU)

                    '一部
                    If Not Comm_FESD001.CommFESD001.FESD001_Itibu = "" Then
                        ' Converting an empty string to Integer throws, hence the guard; "#,0"
                        ' adds thousands separators, so 12345 prints as "12,345".
                        Call xlsData.SetData(CType(Comm_FESD001.CommFESD001.FESD001_Itibu, Integer).ToString("#,0"), int_SetLine + int_GetCnt_Loop, CON_COL_ITIBU)
                    Else
                        Call xlsData.SetData(String.Empty, int_SetLine + int_GetCnt_Loop, CON_COL_ITIBU)
                    End If

                    '被保険者記号
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Hihokigo, int_SetLine + int_GetCnt_Loop, CON_COL_HIHOKIGO)

                    '被保険者記号/被保険者番号(枝番)
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Hihoban, int_SetLine + int_GetCnt_Loop, CON_COL_HIHONUM)

                    '公費負担者番号
                    Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Kouhifutan, int_SetLine + int_GetCnt_Loop, CON_COL_FUTANNUM)

                    '公費点数
                    If Not Comm_FESD001.CommFESD001.FESD001_Kouhitensu = "" Then
                        ' Same empty guard and number format as the partial-payment column.
                        Call xlsData.SetData(CType(Comm_FESD001.CommFESD001.FESD001_Kouhitensu, Integer).ToString("#,0"), int_SetLine + int_GetCnt_Loop, CON_COL_KOUHITEN)
                    Else
                        Call xlsData.SetData(String.Empty, int_SetLine + int_GetCnt_Loop, CON_COL_KOUHITEN)
                    End If

                    '備考
                    If Not Comm_FESD001.CommFESD001.FESD001_Biko = "" Then
                        ' The remark goes on the second row of the block at column 8, and a blank
                        ' remark is written as an empty string.
                        Call xlsData.SetData(Comm_FESD001.CommFESD001.FESD001_Biko, int_SetLine + int_GetCnt_Loop + 1, 8)
                    Else
                        Call xlsData.SetData(String.Empty, int_SetLine + int_GetCnt_Loop + 1, 8)
                    End If

                    '罫線コピー
                    Call xlsData.CopyRows("B" & int_SetLine + int_GetCnt_Loop & ":EC" & int_SetLine + int_GetCnt_Loop, "B" & int_SetLine + int_GetCnt_Loop + 2 & ":EC" & int_SetLine + int_GetCnt_Loop + 2)

                    ' Copies the remark row as well, so both rows of the next block get the
                    ' template borders.
                    Call xlsData.CopyRows("B" & int_SetLine + int_GetCnt_Loop + 1 & ":EC" & int_SetLine + int_GetCnt_Loop + 1, "B" & int_SetLine + int_GetCnt_Loop + 2 + 1 & ":EC" & int_SetLine + int_GetCnt_Loop + 2 + 1)
                    ' Moves down to the next two-row block.
                    int_GetCnt_Loop = int_GetCnt_Loop + 2

                    ToolStripProgressBar1.Value = i + 1
                    My.Application.DoEvents()

                Next i

            Else
                ' With no rows, the counter is zeroed so nothing is deleted; the header still goes
                ' out and the sheet is still saved and printed.
                int_GetCnt_Loop = 0
            End If

            '印刷データ書き込み****************************************************************
            If int_GetCnt_Loop > 0 Then
                ' After n records the counter is 1 + 2n, and the two rows at that offset are the
                ' last unfilled copies, so they are deleted. For example, n = 3 gives 7, which
                ' removes rows 12–13 after blocks 6–7, 8–9 and 10–11.
                Call xlsData.DeleteRows(int_SetLine + int_GetCnt_Loop, int_SetLine + int_GetCnt_Loop + 1)
            End If

            '## BookSave
            If Not xlsData.FileSave(str_chkfile, False).IsResult Then
                ' 「保存に失敗しました。」エラーMSG(Text1)
                Call TextBox1.Focus()
                ' Exiting here still runs Finally, so Excel is closed and the form is re-enabled
                ' before False is returned.
                Call Comm_TFRE.CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0009", "印刷処理", "")
                Exit Function
            End If

            'Excel印刷
            Call xlsData.ExcelPrint()

            'メッセージ出力
            Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0004", "福祉医療費請求書リスト", "")

        Catch ex As Exception
            ' Rethrows to Button1_Click's Catch, which shows the message; Finally runs first.
            Throw
        Finally
            ' Excelの開放処理
            xlsData.ExcelClose()

            '処理中フォーム非表示
            ToolStripProgressBar1.Visible = False

            '入力項目の活性化
            Panel1.Enabled = True

            ' マウスカーソルをビジー(砂時計)からデフォルトに戻す
            Me.Cursor = Cursors.Default
        End Try
        ' Reached only after a successful save and the print call, with no exception.
        List_Out = True
    End Function

End Class
