' Runs a monthly changeover from a WinForms screen where the user enters a five-character billing
' year-month. Button1_Click validates the entry and rejects a value earlier than the configured
' one. It then locates the billing CSV named from that value and the configured institution
' number, and backs up the insured-person master. Each billing row is merged into the master
' table, the master is written, and old billing files are optionally purged. The new year-month is
' saved to the settings only after all of that succeeds. CommFESD001.FilePath and the Comm_Conf
' settings are shared state read and written across these methods.
Imports System.IO
Imports System.Reflection

Public Class DRAREREX_Change
    ''' <summary>
    ''' Master file name, resolved in the "mst" folder beside the running assembly.
    ''' </summary>
    Const CON_HIHO_FILE = "HihoInfo.csv"                                             ''ファイル名
    ''' <summary>
    ''' Backup copy of the master, replaced on every run by HihoMst_BackUp.
    ''' </summary>
    Const CON_HIHOBAK_FILE = "HihoInfo_Backup.csv"                                   ''ファイル名

    ''' <summary>
    ''' 画面ロード処理
    ''' </summary>
    Private Sub DRAREREX_Change_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A failure here is only reported; the form stays open with whatever setup had completed.
        Try
            ''キー入力をフォームで受け取る
            KeyPreview = True
            ' With StandardDoubleClick off, the form treats a double-click as two Click events
            ' instead of raising DoubleClick.
            Me.SetStyle(ControlStyles.StandardDoubleClick, False)

            ''請求年月の初期設定
            TextBox1.MaxLength = 5
            ' The five-character limit set above matches the length check in Input_Chk and the
            ' point at which TextBox_KeyPress sends Tab.
            TextBox1.ImeMode = ImeMode.NoControl
            ' Tag carries the label caption so guidance and error messages can name the field.
            TextBox1.Tag = Label1.Text
            ' Starts from the configured year-month, which Button1_Click also uses as the lowest
            ' value it accepts.
            TextBox1.Text = Comm_Conf.CommConf.Conf_SeikyuYM

            ''初期フォーカス
            Call TextBox1.Focus()

            ''画面名の設定
            CommTFRE.Sp_GamName = Me.Name

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")

        End Try

    End Sub

    ' Textbox のフォーカス取得時に発生するイベント
    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus

        ' The handler is wired only to TextBox1, so the cast always receives a TextBox.
        Dim SelTextBox As TextBox = DirectCast(sender, TextBox)                      ''フォーカス取得テキストボックス

        ' Selecting everything means the next key replaces the old value, which TextBox_KeyPress
        ' allows for through SelectionLength.
        SelTextBox.SelectAll()                                                       ''フォーカス時テキスト選択

        ''ガイダンス表示
        CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0005", CStr(SelTextBox.Tag), "")

    End Sub

    ' Textboxのマウスクリック時に発生するイベント
    Private Sub TextBox_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseClick

    End Sub

    ' Enterkey押下時の動き
    Private Sub DRAREREX_Change_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim direction As Boolean

        ' KeyPreview lets the form see Enter before the focused control; Ctrl+Enter is left alone.
        If e.KeyCode = Keys.Enter AndAlso Not e.Control Then

            ' SelectNextControl moves forward when Shift is not held, so Shift+Enter steps back to
            ' the previous control.
            direction = Not e.Shift

            ' フォーカス移動
            SelectNextControl(ActiveControl, direction, True, True, True)
        End If
    End Sub

    'エンタは効かない
    Private Sub DRAREREX_Change_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyDown has already moved focus, so the Return character is marked handled and the
        ' control does not also process it.
        If (e.KeyChar = Chr(Keys.Return)) Then
            e.Handled = True
        End If
    End Sub

    ' テキストボックスのキー入力制限
    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim SelTextBox As TextBox = DirectCast(sender, TextBox)
        Dim Selbox As String
        Dim SelName As String

        Try

            ' Text is read before the pending key is applied, so it holds the content without the
            ' current character.
            Selbox = SelTextBox.Text
            SelName = SelTextBox.Name

            Select Case SelName
                Case "TextBox1"
                    ' Numeric_InputChk may set e.Handled, which the check below reads to skip keys
                    ' it rejected.
                    CommTFRE.Numeric_InputChk(sender, e)
            End Select

            'テキストボックスの文字列のバイト数と最大バイト数-1を比較する
            If e.KeyChar <> ControlChars.Back AndAlso Not e.Handled Then
                ' Text does not yet hold the current key, which replaces any selected text, so
                ' with MaxLength 5 and four characters left, an accepted fifth key sends Tab.
                If Selbox.Length - SelTextBox.SelectionLength = SelTextBox.MaxLength - 1 Then
                    ' SendKeys queues the Tab, so focus leaves after the current key is processed.
                    SendKeys.Send("{TAB}")
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
            ' Return does not change e.Handled here, so a key that was already accepted still goes
            ' into the box.
            Return

        End Try

    End Sub


    ''' <summary>
    ''' ボタンGotFoucs
    ''' </summary>
    Private Sub Button_GotFocus(sender As Object, e As EventArgs) Handles Button1.GotFocus, Button2.GotFocus
        Dim WK_Button As System.Windows.Forms.Button

        ' The handler is wired only to Button1 and Button2, so sender is always a Button.
        WK_Button = sender

        Try

            Select Case WK_Button.Name

                ' Button1 is the run button and Button2 closes the form, so each shows its own
                ' guidance message.
                Case "Button1"
                    '改行
                    CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0017", "", "")
                Case "Button2"
                    ''ガイダンス表示
                    CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0010", Me.Text, "")
            End Select

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")

        End Try

    End Sub


    ''' <summary>
    ''' ラベルの背景色をクリア
    ''' </summary>
    Public Sub Label_Cls()

        ' Label1 is passed to ErrMsgDispOut on failed checks; setting it back to black at the
        ' start of each run clears any earlier state.
        Label1.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' 「実行」ボタン押下処理
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim WK_Error_FieldName As String = String.Empty

        Try

            ''-----------------------------------------------------
            ''ラベルの色を初期色[黒色]に戻す
            ''-----------------------------------------------------
            Call Label_Cls()
            ''-----------------------------------------------------
            ''初期フォーカス
            ''-----------------------------------------------------
            Call TextBox1.Focus()

            ''----------------------------------------------------------------------------
            ''入力チェック
            ''----------------------------------------------------------------------------
            If Input_Chk() = False Then
                ' When both values are five digits of the same form, the string comparison below
                ' orders them; for example a configured "06012" against an entry of "06011" is
                ' greater, so the run is refused.
                Exit Sub
            End If

            ''----------------------------------------------------------------------------
            ''請求年月が現在のシステムチェックより過去だったらエラー
            ''----------------------------------------------------------------------------
            If Comm_Conf.CommConf.Conf_SeikyuYM > TextBox1.Text Then
                ''「システム設定の請求年月より過去の請求年月を設定することはできません。」
                MsgBox("システム設定の請求年月より過去の請求年月を設定することはできません。", MsgBoxStyle.Critical, "月次処理実行確認")
                Exit Sub
            End If

            ''----------------------------------------------------------------------------
            ''請求年月＋規定の医療機関番号のファイル名がない場合、エラー
            ''----------------------------------------------------------------------------
            CommFESD001.FilePath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\data\" & CommTFRE.Get_FileName(TextBox1.Text, Comm_Conf.CommConf.Conf_IryoNum)
            ' The billing file sits in the "data" folder beside the assembly; FilePath is stored
            ' on CommFESD001 and passed on to HihoMst_Matching.
            If File.Exists(CommFESD001.FilePath) = False Then
                Call TextBox1.Focus()
                ''「ご指定の請求年月のファイルがないため、処理を実行できません。」
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0015", TextBox1.Text, "")
                Exit Sub
            End If

            ''----------------------------------------------------------------------------
            ''確認メッセージ
            ''----------------------------------------------------------------------------
            If MsgBox(String.Format(CStr(CommTFRE.Hash_MsgMst("M0001")), "月次処理を実行します。"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "月次処理実行確認") = MsgBoxResult.No Then
                ' DefaultButton2 makes No the default, so pressing Enter at the prompt cancels the
                ' run.
                Exit Sub
            End If

            ''----------------------------------------------------------------------------
            ''月次実行中
            ''----------------------------------------------------------------------------
            ''ガイダンス表示
            CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0019", "", "")

            ''メッセージをウインドウで表示
            My.Application.DoEvents()

            ' The backup must come before matching so that the master as it was before this run is
            ' preserved.
            Call HihoMst_BackUp()                                                         '被保険者マスタをバックアップする。

            Call HihoMst_Matching(CommFESD001.FilePath)                                   ''被保険者マスタと請求書ファイルのマッチング処理。

            ' The master is written only once every row has been appended; if matching throws,
            ' this write and every later step are skipped.
            Call Comm_HihoInfo.CommHihoInfo.Write_HihoInfoFile()

            ''前月分のファイルを削除する設定になっているか？
            If Comm_Conf.CommConf.Conf_AutoDel = "1" Then
                ' Old billing files are purged only when Conf_AutoDel is "1".
                Call Delete_FESD001File()
            End If

            ''----------------------------------------------------------------------------
            ''システム設定ファイルの更新
            ''----------------------------------------------------------------------------
            ''画面の情報を設定
            Comm_Conf.CommConf.Conf_SeikyuYM = Trim(TextBox1.Text)                         ''請求年月

            ''画面表示も更新
            TextBox1.Text = Comm_Conf.CommConf.Conf_SeikyuYM

            ''ハッシュ表を更新
            Call Comm_Conf.CommConf.Modify_Hash_Conf()

            ''システム設定ファイルの更新
            Call Comm_Conf.CommConf.Write_ConfFile()

            ''ガイダンス表示
            CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0001", "請求年月", "")

            ''メッセージをウインドウで表示
            My.Application.DoEvents()

            ' Reaching this point means the settings now hold the entered year-month, which
            ' becomes the lower bound for the next run.
            MsgBox("正常に終了しました", MsgBoxStyle.Information, "月次処理実行")

        Catch ex As Exception
            ' The helper methods rethrow, so any of their failures lands here; steps that had
            ' already finished, such as the backup, are not undone.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
            Exit Sub
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Button2 closes the form without running anything.
        Me.Close()

    End Sub


    ''' <summary>
    ''' 入力チェックを行う。
    ''' </summary>
    ''' <returns>返り値 True:チェックOK False:チェックNG</returns>
    Public Function Input_Chk() As Boolean

        ' The result stays False on every early exit, and only reaching the end sets it to True.
        Input_Chk = False

        Try
            ''「請求年月」必須チェック
            If Trim(TextBox1.Text) = "" Then
                Call TextBox1.Focus()
                ''「請求年月を入力してください。。」
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0001", CStr(TextBox1.Tag), "")
                Exit Function
            End If

            ''「請求年月」桁数チェック
            If TextBox1.Text.Length <> 5 Then
                Call TextBox1.Focus()
                ''「請求年月は5桁で入力してください。」
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0012", CStr(TextBox1.Tag), CStr(5))
                Exit Function
            End If

            ''「請求年月」妥当性チェック
            If CommTFRE.IsGYYMM(TextBox1.Text) = False Then
                Call TextBox1.Focus()
                ' The invalid value is selected so that typing replaces it straight away.
                Call TextBox1.SelectAll()
                ''「請求年月に不正な値が設定されています。」
                CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0002", CStr(TextBox1.Tag), "")
                Exit Function
            End If

        Catch ex As Exception
            ' Rethrowing leaves the reporting to the caller's Catch.
            Throw

        End Try

        Input_Chk = True

    End Function

    ''' <summary>
    ''' 被保険者マスタのバックアップを行う
    ''' </summary>
    Public Sub HihoMst_BackUp()

        Dim WK_MotoFileName As String                                                ''移動元ファイル名
        Dim WK_SakiFileName As String                                                ''移動先ファイル名

        Try

            WK_MotoFileName = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\mst\" & CON_HIHO_FILE
            ' File.Delete does not throw when the backup is absent, and deleting first lets
            ' File.Copy, which does not overwrite by default, succeed on repeat runs.
            WK_SakiFileName = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\mst\" & CON_HIHOBAK_FILE

            ''既にバックアップを取っていた場合はファイルを削除。
            System.IO.File.Delete(WK_SakiFileName)
            ''被保険者情報マスタのバックアップを,つける
            System.IO.File.Copy(WK_MotoFileName, WK_SakiFileName)

        Catch ex As Exception
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' 被保険者マスタと請求書ファイルのマッチング処理を行う
    ''' </summary>
    ''' <param name="pFESD001_FilePath">請求書ファイルのパス</param>
    Public Sub HihoMst_Matching(pFESD001_FilePath As String)

        Dim Cnt As Integer

        Try
            ''マウスカーソルを砂時計にする
            Me.Cursor = Cursors.WaitCursor

            ' Sets the same path that Button1_Click already stored, so callers with a different
            ' file also work.
            CommFESD001.FilePath = pFESD001_FilePath
            ' Fills Tbl_FESD001 from that path; the loop below reads its rows by index.
            Call CommFESD001.SetTable_FESD001()

            ''プログレスバーの表示
            ToolStripProgressBar1.Visible = True
            ' Maximum is Count - 1 so the last row's index fills the bar; for example 10 rows give
            ' a Maximum of 9, and a file with no rows gives 0.
            ToolStripProgressBar1.Minimum = 0
            ' Maximum is Count - 1 so the last row's index fills the bar; a file with no rows gives 0.
            ToolStripProgressBar1.Maximum = Math.Max(CommFESD001.Tbl_FESD001.Rows.Count - 1, 0)

            ''画面を使用不可にする。
            Panel1.Enabled = False

            ' Each row is loaded into the FESD001_* fields, copied field by field into
            ' CommHihoInfo, then appended with the two numbers passed alongside.
            For Cnt = 0 To CommFESD001.Tbl_FESD001.Rows.Count - 1

                ''被保険者情報マスタへの書き込み
                CommFESD001.Read_Row_FESD001(Cnt)

                CommHihoInfo.HihoInfo_FutanNum = CommFESD001.FESD001_Fukufutan
                CommHihoInfo.HihoInfo_JukyuNum = CommFESD001.FESD001_Fukujukyu
                CommHihoInfo.HihoInfo_Name = CommFESD001.FESD001_Name
                CommHihoInfo.HihoInfo_Sex = CommFESD001.FESD001_Sex
                CommHihoInfo.HihoInfo_BirthDay = CommFESD001.FESD001_Birthday
                CommHihoInfo.HihoInfo_HihoKigo = CommFESD001.FESD001_Hihokigo
                CommHihoInfo.HihoInfo_HihoNum = CommFESD001.FESD001_Hihoban
                CommHihoInfo.HihoInfo_HokenNum = CommFESD001.FESD001_Hokensha
                CommHihoInfo.HihoInfo_Wariai = CommFESD001.FESD001_Wariai
                CommHihoInfo.HihoInfo_Nyugai = CommFESD001.FESD001_Nyugai
                CommHihoInfo.HihoInfo_Ipan = CommFESD001.FESD001_IpanKbn
                CommHihoInfo.HihoInfo_KouhiFutan = CommFESD001.FESD001_Kouhifutan

                ''被保険者マスタへのデータセットを行う
                Call CommHihoInfo.Append_Table_HihoInfo(CommFESD001.FESD001_Fukufutan, CommFESD001.FESD001_Fukujukyu)

                ' Cnt never exceeds Count - 1, so Value stays within the bar's range.
                ToolStripProgressBar1.Value = Cnt
                ''メッセージをウインドウで表示
                My.Application.DoEvents()

                ' DoEvents and Refresh keep the window painting during a long loop; disabling
                ' Panel1 beforehand keeps its controls from taking input while messages are
                ' pumped.
                Me.Refresh()
            Next

        Catch ex As Exception
            Throw

        Finally
            ' The Finally block restores the bar, the cursor and the panel on both success and
            ' failure.
            ToolStripProgressBar1.Visible = False
            ''マウスカーソルを元に戻す
            Me.Cursor = Cursors.Default

            ''画面を使用可能にする。
            Panel1.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' 過去の請求ファイル削除
    ''' </summary>
    Public Sub Delete_FESD001File()

        Dim WK_BackMonth As String
        Dim Di_Files As System.IO.DirectoryInfo
        Dim Fi_Files As System.IO.FileInfo()
        Dim WK_Date As Date
        Try

            Di_Files = New IO.DirectoryInfo(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\data\")
            ' The search also covers subfolders of "data", not only its top level.
            Fi_Files = Di_Files.GetFiles("FESD001_*.csv", SearchOption.AllDirectories)

            ''現在から保持期間分過去の年月がどこかを取得する
            WK_Date = Date.Now
            ' Conf_Kikan is a number of months; for example "3" moves the date back three months,
            ' and the result is formatted as six digits, year then month.
            WK_Date = WK_Date.AddMonths(CInt(CommConf.Conf_Kikan) * -1)
            WK_BackMonth = WK_Date.ToString("yyyyMM")

            For Each Fi_File As FileInfo In Fi_Files

                ''ファイル名が29桁のファイルのみが対象。（末尾に枝番がついたファイルは消さない）
                If Fi_File.Name.Length = 29 Then

                    ''保持期間よりも前の月のファイルかを確認。
                    If WK_BackMonth > Mid(Fi_File.Name, 9, 6) Then
                        ' Only names whose year-month part sorts below the cutoff are deleted; for
                        ' example, with a cutoff a year and month of "202001", a file whose part
                        ' reads "201912" is removed.
                        System.IO.File.Delete(Fi_File.FullName)
                    End If

                End If
            Next

        Catch ex As Exception
            Throw

        End Try

    End Sub


End Class
