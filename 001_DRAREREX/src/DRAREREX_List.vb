''' <summary>
''' 請求書一覧表画面：入力画面が読み込んだ月の請求書を一覧し、選んだ請求書を入力画面に表示させる
''' </summary>
Public Class DRAREREX_List

    Private Sub DRAREREX_List_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.KeyPreview = True
            Me.SetStyle(ControlStyles.StandardDoubleClick, False)

            ' The grid is bound to the shared claim table itself, the one the entry screen loaded,
            ' so Row_Select can map the chosen grid row back to the same DataRow and its index in
            ' that table.
            DataGridView1.DataSource = Comm_FESD001.CommFESD001.Tbl_FESD001

            ' With an empty table only closing remains: E0010 goes to the status line and the
            ' select button is disabled.
            If Comm_FESD001.CommFESD001.Get_RowCnt() = 0 Then
                ' 「該当データなし」
                Call Comm_TFRE.CommTFRE.ErrMsgDispOut(ToolStripStatusLabel1, Label1, "E0010", "", "")
                Button1.Enabled = False
            End If
            DataGridView1.Focus()

            ' Sp_GamName is set only when a claim is chosen, so closing without a choice makes the
            ' entry screen reload its file as it does after the other screens.
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

    Private Sub DataGridView1_GotFocus(sender As Object, e As EventArgs) Handles DataGridView1.GotFocus
        Call Comm_TFRE.CommTFRE.MsgDispOut(ToolStripStatusLabel1, "G0003", "請求書", "")
    End Sub

    ' EnterキーをTABキー変換（一覧の上では選択）
    Private Sub DRAREREX_List_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Ctrl+Enter is passed through; on any other control Shift+Enter moves backwards because
        ' the forward flag is Not e.Shift.
        If e.KeyCode = Keys.Enter AndAlso Not e.Control Then
            If Me.ActiveControl Is DataGridView1 Then
                Call Row_Select()
            Else
                Me.SelectNextControl(Me.ActiveControl, Not e.Shift, True, True, True)
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub DRAREREX_List_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyDown has already acted on Enter, so the Return character is swallowed here and the
        ' focused control does not receive it as well.
        If e.KeyChar = ChrW(Keys.Return) Then
            e.Handled = True
        End If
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

    ' 選択ボタン
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call Row_Select()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Call Row_Select()
    End Sub

    ' 閉じるボタン
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' 選んだ請求書の行を現在ポインタにして閉じる。並べ替え後も元の行を指すよう DataRow から行番号を取る。
    ''' </summary>
    Public Sub Row_Select()
        Try
            ' Without a current row nothing is chosen and the form stays open.
            If DataGridView1.CurrentRow Is Nothing Then
                Exit Sub
            End If

            ' Example: if the grid is sorted by name so that its second visible row shows table
            ' row 0, IndexOf on that row's DataRow gives 0, where CurrentRow.Index would give 1.
            Comm_FESD001.CommFESD001.Tbl_PosRow = Comm_FESD001.CommFESD001.Tbl_FESD001.Rows.IndexOf(DirectCast(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row)
            ' Sp_GamName is written only here, so it signals a real choice; it is set before Close
            ' so it is in place once the form is gone.
            Comm_TFRE.CommTFRE.Sp_GamName = Me.Name

            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
        End Try
    End Sub

End Class
