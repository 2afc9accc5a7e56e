Namespace My
    ''' <summary>
    ''' 起動処理：フォルダ・設定ファイル・マスタを用意して読み込み、最初の画面を開く
    ''' </summary>
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Any exception from Init_Load, such as a master file that fails to load, is shown as a
        ''' message, and e.Cancel ends startup so no screen opens on half-loaded masters.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Try
                Call Init_Load()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "システム異常")
                e.Cancel = True
            End Try
        End Sub

        ' 設定ファイル、元号マスタ、被保険者マスタ（無ければ作成）、コード表、メッセージマスタの読込
        Friend Shared Sub Init_Load()
            ' Folders and files are placed next to the executable, not in the working directory,
            ' so they are found whatever folder the program is started from.
            Dim exePath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

            ' CreateDirectory leaves an existing folder as it is, so running this on every start
            ' does no harm.
            For Each folder As String In {"\data", "\mst", "\xlsx"}
                System.IO.Directory.CreateDirectory(exePath & folder)
            Next

            CommConf.FilePath = exePath & "\mst\Conf.csv"
            CommConf.FileCreate()
            CommConf.SetHash_Conf()
            CommConf.Select_Hash_Conf()

            Comm_Nengo.CommNengo.FilePath = exePath & "\mst\Nengo.csv"
            Comm_Nengo.CommNengo.FileCreate()
            Comm_Nengo.CommNengo.SetHash_NengoMst()

            CommHihoInfo.FilePath = exePath & "\mst\HihoInfo.csv"
            CommHihoInfo.FileCreate()
            CommHihoInfo.SetTable_HihoInfo()

            CommTFRE.SetHashu_All()
            CommTFRE.SetHash_MsgMst()
        End Sub

        ' 引数 DRAREREX_Change のときは月次処理画面、それ以外は請求書入力画面
        Protected Overrides Sub OnCreateMainForm()
            ' CommandLineArgs holds whole arguments, so only an argument exactly equal to
            ' DRAREREX_Change selects the monthly screen.
            If Me.CommandLineArgs.Contains("DRAREREX_Change") Then
                Me.MainForm = Global.DRAREREX.My.Forms.DRAREREX_Change
            Else
                Me.MainForm = Global.DRAREREX.My.Forms.DRAREREX_Entry
            End If
        End Sub

    End Class
End Namespace
