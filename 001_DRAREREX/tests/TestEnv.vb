Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Writes the settings and insured master beside the built program, then runs its real start-up
''' once (the code tables can be loaded only once per process).
''' </summary>
Module TestEnv
    ''' <summary>
    ''' Folder of the built program; every master, data and output path below is built from it.
    ''' </summary>
    Public ReadOnly ExeDir As String = Path.GetDirectoryName(GetType(DRAREREX_Entry).Assembly.Location)
    Public ReadOnly SJis As Encoding = Encoding.GetEncoding("shift_jis")
    Public ReadOnly OutDir As String = Path.Combine(ExeDir, "out")
    Public ReadOnly ClaimFile As String = Path.Combine(ExeDir, "data", "FESD001_202003_3312345678.csv")
    ''' <summary>
    ''' The only row written to HihoInfo.csv, so the loaded insured table must hold exactly one row.
    ''' </summary>
    Public Const HihoLine As String = "81330011,1234567,山田太郎,1,3450612,記号1,12,06130017,7,2,1,"
    Private started As Boolean

    Public Sub Start()
        ' Start runs only once per process: every test class may call it, but the code tables can
        ' be loaded only once.
        If started Then Return
        started = True
        ' Leftovers from an earlier run are removed, so Nengo.csv is absent and start-up must
        ' create it.
        For Each folder As String In {"mst", "data", "xlsx", "out"}
            If Directory.Exists(Path.Combine(ExeDir, folder)) Then Directory.Delete(Path.Combine(ExeDir, folder), True)
        Next
        Directory.CreateDirectory(Path.Combine(ExeDir, "mst"))
        Directory.CreateDirectory(OutDir)
        ' Each line is key,value, and these values are the ones StartTests asserts.
        File.WriteAllText(Path.Combine(ExeDir, "mst", "Conf.csv"), "医療機関番号,3312345678" & vbCrLf & "請求年月,50203" & vbCrLf &
                          "出力先," & OutDir & vbCrLf & "自動削除,1" & vbCrLf & "保存期間,3" & vbCrLf, SJis)
        File.WriteAllText(Path.Combine(ExeDir, "mst", "HihoInfo.csv"), HihoLine & vbCrLf, SJis)
        ' The masters must already be written when this runs.
        DRAREREX.My.MyApplication.Init_Load()
    End Sub

    ''' <summary>One claim line of the month's file (24 fields).</summary>
    Public Function Claim(futan As String, jukyu As String, name As String, Optional nyuin As String = "") As String
        ' Field 6 is "1" when nyuin is given and "2" otherwise, so Claim("1","2","A") gives a
        ' 24-field line with "2" there and an empty field 18.
        Return String.Join(",", {"33", "1", "2345678", "50202", "1", If(nyuin = "", "2", "1"), futan, jukyu, "1", "3450612", "06130017", "7", "3",
                                 "1234", "5000", "300", "", nyuin, name, "記号1", "12", "", "", ""})
    End Function

    Public Sub WriteClaims(ParamArray lines As String())
        ' Replaces the whole file, and every line, including the last, ends with CRLF.
        File.WriteAllText(ClaimFile, String.Concat(lines.Select(Function(l) l & vbCrLf)), SJis)
    End Sub

    Public Function Msg(code As String, Optional a As String = "", Optional b As String = "") As String
        ' The message text is the format string, with a and b filling {0} and {1}.
        Return String.Format(CommTFRE.Hash_MsgMst(code).ToString, a, b)
    End Function

    Public Function Temp(name As String) As String
        Return Path.Combine(Path.GetTempPath(), "drarerex_" & name)
    End Function
End Module
