Imports System.IO

''' <summary>
''' 請求書ファイル出力画面：請求年月の請求書ファイルを設定の出力先フォルダにコピーする
''' </summary>
Public Class DRAREREX_OutPut

    Private Sub DRAREREX_OutPut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.KeyPreview = True
            Me.SetStyle(ControlStyles.StandardDoubleClick, False)

            ' Five characters hold an era-coded month such as 50203: one era digit, then a
            ' two-digit year and a two-digit month.
            TextBox1.MaxLength = 5
            TextBox1.ImeMode = ImeMode.NoControl
            ' The label text kept in Tag names the field in the status and error messages.
            TextBox1.Tag = Label1.Text
            ' The month starts as the billing month from the settings file.
            TextBox1.Text = Comm_Conf.CommConf.Conf_SeikyuYM
            TextBox1.Focus()

            Comm_TFRE.CommTFRE.Sp_GamName = Me.Name
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus
        Dim tBox As TextBox = DirectCast(sender, TextBox)

        ' Selecting all on focus lets a newly typed month replace the old one entirely.
        tBox.SelectAll()

        Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0005", CStr(tBox.Tag), "")
    End Sub

    ' EnterキーをTABキー変換
    Private Sub DRAREREX_OutPut_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Unlike the list screen, e.Handled is not set here; the Return character is dropped in
        ' KeyPress instead.
        If e.KeyCode = Keys.Enter AndAlso Not e.Control Then
            Me.SelectNextControl(Me.ActiveControl, Not e.Shift, True, True, True)
        End If
    End Sub

    Private Sub DRAREREX_OutPut_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tBox As TextBox = DirectCast(sender, TextBox)

        Try
            '## 数値入力チェック
            Call Comm_TFRE.CommTFRE.Numeric_InputChk(sender, e)

            '最大文字数に達したら自動的に次のコントロールへフォーカスを移す
            If (e.KeyChar <> ChrW(Keys.Back)) AndAlso Not e.Handled AndAlso (tBox.Text.Length - tBox.SelectionLength = tBox.MaxLength - 1) Then
                SendKeys.Send("{TAB}")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    Private Sub Button_GotFocus(sender As Object, e As EventArgs) Handles Button1.GotFocus, Button2.GotFocus
        Dim bName As Button = DirectCast(sender, Button)

        Try
            Select Case bName.Name
                Case "Button1"
                    Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0022", bName.Text, "")
                Case "Button2"
                    Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0010", Me.Text, "")
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    Public Sub Label_Cls()
        Label1.ForeColor = Color.Black
    End Sub

    ' 出力ボタン
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Call Label_Cls()

            'パス生成
            Comm_FESD001.CommFESD001.FilePath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\data\" & Comm_TFRE.CommTFRE.Get_FileName(TextBox1.Text, Comm_Conf.CommConf.Conf_IryoNum)

            If Not Input_Chk() Then
                Exit Sub
            End If

            '出力確認
            If MsgBox(String.Format(CStr(Comm_TFRE.CommTFRE.Hash_MsgMst("M0001")), "請求書ファイルの出力を実行します。"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "ファイル出力の確認") = MsgBoxResult.No Then
                Exit Sub
            End If

            Call File_Out()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    ' 閉じるボタン
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' 請求年月が空のとき E0001、請求書ファイルが無いとき E0010
    ''' </summary>
    Public Function Input_Chk() As Boolean
        Input_Chk = False

        ' Trim makes a month made only of spaces count as empty.
        If Trim(TextBox1.Text) = "" Then
            Call TextBox1.Focus()
            Call Comm_TFRE.CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0001", CStr(TextBox1.Tag), "")
            Exit Function
        End If
        ' A well-formed month that has no claim file, such as 50112, stops here with E0010.
        If File.Exists(Comm_FESD001.CommFESD001.FilePath) = False Then
            Call TextBox1.Focus()
            Call Comm_TFRE.CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0010", "", "")
            Exit Function
        End If

        Input_Chk = True
    End Function

    ''' <summary>
    ''' 請求書ファイルを出力先フォルダにコピー（同名ファイルは上書き）
    ''' </summary>
    Public Sub File_Out()
        ' The copy gets the same name as its source, built from the same month and medical number,
        ' inside the configured output folder.
        File.Copy(Comm_FESD001.CommFESD001.FilePath, Path.Combine(Comm_Conf.CommConf.Conf_OutPath, Comm_TFRE.CommTFRE.Get_FileName(TextBox1.Text, Comm_Conf.CommConf.Conf_IryoNum)), True)

        Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0002", "福祉医療費請求書ファイル", "")
    End Sub

End Class
