' Keeps a table of records, each of twelve string fields, in memory and mirrors it in a Shift-JIS
' comma-separated file at FilePath, passing one record at a time through the shared HihoInfo_
' properties. FileCreate makes sure the file exists, and SetTable_HihoInfo loads it into
' Tbl_HihoInfo, keyed on the first two columns. Select_Table_HihoInfo copies one matching row into
' the properties, Append_Table_HihoInfo replaces a row with their values, and Write_HihoInfoFile
' saves the whole table back. FilePath must be set first, and the table must be loaded before the
' other calls, because they rely on its columns.
Option Strict On

Module Comm_HihoInfo
    Class CommHihoInfo

        'テーブル
        Public Shared Tbl_HihoInfo As New DataTable

        'ファイルパス
        Public Shared FilePath As String

        '保険マスタ
        Public Shared Property HihoInfo_FutanNum As String '福祉医療費負担番号
        Public Shared Property HihoInfo_JukyuNum As String '福祉医療費受給者番号
        Public Shared Property HihoInfo_Name As String     '氏名
        Public Shared Property HihoInfo_Sex As String      '性別
        Public Shared Property HihoInfo_BirthDay As String '生年月日
        Public Shared Property HihoInfo_HihoKigo As String '被保険者証・記号
        Public Shared Property HihoInfo_HihoNum As String  '被保険者証・番号
        Public Shared Property HihoInfo_HokenNum As String '保険者番号
        Public Shared Property HihoInfo_Wariai As String   '給付割合
        Public Shared Property HihoInfo_Nyugai As String   '入外区分
        Public Shared Property HihoInfo_Ipan As String     '一般後期区分
        Public Shared Property HihoInfo_KouhiFutan As String '公費負担者番号


        ''' <summary>
        ''' 福祉医療データファイルの作成
        ''' </summary>
        Public Shared Sub FileCreate()
            ' Returns without touching an existing file, so saved records are never overwritten
            ' here; the method only ensures SetTable_HihoInfo has a file to open.
            Try
                If System.IO.File.Exists(FilePath) Then
                    Exit Sub
                End If
            Catch ex As Exception
                Throw
            End Try

            Dim fso As System.IO.FileStream = Nothing

            ' An error while creating the file is passed to the caller, like the existence check
            ' above.
            Try
                Try
                    ' File.Create makes a zero-length file, which SetTable_HihoInfo reads as a
                    ' table with columns and no rows; the stream is closed at once since nothing
                    ' is written.
                    fso = System.IO.File.Create(FilePath)
                Finally
                    If fso IsNot Nothing Then
                        fso.Close()
                    End If
                End Try
            Catch ex As Exception
                If fso IsNot Nothing Then
                    fso.Dispose()
                End If
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' HIHOINFOテーブルの設定
        ''' </summary>
        Public Shared Sub SetTable_HihoInfo()
            Dim tmpTable As New DataTable
            Dim Buf() As String

            ' These column names are the ones every filter and row access in this class uses, and
            ' their order matches the field order of each file line.
            tmpTable.Columns.Add("福祉医療費負担番号", GetType(String))
            tmpTable.Columns.Add("福祉医療費受給者番号", GetType(String))
            tmpTable.Columns.Add("氏名", GetType(String))
            tmpTable.Columns.Add("性別", GetType(String))
            tmpTable.Columns.Add("生年月日", GetType(String))
            tmpTable.Columns.Add("被保険者証・記号", GetType(String))
            tmpTable.Columns.Add("被保険者証・番号", GetType(String))
            tmpTable.Columns.Add("保険者番号", GetType(String))
            tmpTable.Columns.Add("給付割合", GetType(String))
            tmpTable.Columns.Add("入外区分", GetType(String))
            tmpTable.Columns.Add("一般後期区分", GetType(String))
            tmpTable.Columns.Add("公費負担者番号", GetType(String))

            Try
                Using sr As New System.IO.StreamReader(FilePath, System.Text.Encoding.GetEncoding("shift_jis"))
                    ' Peek returns -1 at the end of the stream, which ends the loop.
                    Do While sr.Peek() >= 0
                        ' Each line must hold at least twelve comma-separated fields: fewer makes
                        ' Buf(11) throw and aborts the load, while extra fields are ignored. A
                        ' line "A,B,C,D,E,F,G,H,I,J,K,L" becomes one row with A in the first key
                        ' column and B in the second.
                        Buf = sr.ReadLine().Split(","c)
                        tmpTable.Rows.Add(New Object() {Buf(0), Buf(1), Buf(2), Buf(3), Buf(4), Buf(5), Buf(6), Buf(7), Buf(8), Buf(9), Buf(10), Buf(11)})
                    Loop
                End Using

                ' Cleared only once the whole file has been read, so a failed read keeps the table.
                Tbl_HihoInfo.Clear()
                Tbl_HihoInfo = tmpTable

                ' The two number columns together form the key, so each pair may appear only once;
                ' a repeated pair in the file makes this assignment throw.
                Tbl_HihoInfo.PrimaryKey = {Tbl_HihoInfo.Columns("福祉医療費負担番号"), Tbl_HihoInfo.Columns("福祉医療費受給者番号")}

            Catch ex As Exception
                Throw ex
            End Try

        End Sub

        ''' <summary>
        ''' 保険テーブルからの項目情報取得
        ''' </summary>
        ''' <param name="cFutanNum">負担番号</param>
        ''' <param name="cJukyuNum">受給者番号</param>
        Public Shared Sub Select_Table_HihoInfo(ByVal cFutanNum As String, ByVal cJukyuNum As String)
            Dim rowArray() As DataRow

            ' Single quotes in the arguments are doubled so they stay inside the filter's string
            ' literals; for example, a burden number 12'3 is matched as '12''3'.
            Try
                '受診者情報検索

                rowArray = Tbl_HihoInfo.Select("福祉医療費負担番号 = '" & Replace(cFutanNum, "'", "''") & "' AND 福祉医療費受給者番号 = '" & Replace(cJukyuNum, "'", "''") & "'")

                ' Only the first match is used, and once the key is set there is at most one. When
                ' nothing matches, every property is set to an empty string instead of keeping the
                ' previous record.
                If rowArray.Count <> 0 Then
                    HihoInfo_FutanNum = CType(rowArray(0)("福祉医療費負担番号"), String)
                    HihoInfo_JukyuNum = CType(rowArray(0)("福祉医療費受給者番号"), String)
                    HihoInfo_Name = CType(rowArray(0)("氏名"), String)
                    HihoInfo_Sex = CType(rowArray(0)("性別"), String)
                    HihoInfo_BirthDay = CType(rowArray(0)("生年月日"), String)
                    HihoInfo_HihoKigo = CType(rowArray(0)("被保険者証・記号"), String)
                    HihoInfo_HihoNum = CType(rowArray(0)("被保険者証・番号"), String)
                    HihoInfo_HokenNum = CType(rowArray(0)("保険者番号"), String)
                    HihoInfo_Wariai = CType(rowArray(0)("給付割合"), String)
                    HihoInfo_Nyugai = CType(rowArray(0)("入外区分"), String)
                    HihoInfo_Ipan = CType(rowArray(0)("一般後期区分"), String)
                    HihoInfo_KouhiFutan = CType(rowArray(0)("公費負担者番号"), String)
                Else
                    HihoInfo_FutanNum = ""
                    HihoInfo_JukyuNum = ""
                    HihoInfo_Name = ""
                    HihoInfo_Sex = ""
                    HihoInfo_BirthDay = ""
                    HihoInfo_HihoKigo = ""
                    HihoInfo_HihoNum = ""
                    HihoInfo_HokenNum = ""
                    HihoInfo_Wariai = ""
                    HihoInfo_Nyugai = ""
                    HihoInfo_Ipan = ""
                    HihoInfo_KouhiFutan = ""
                End If

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' 保険テーブルにレコード追加
        ''' </summary>
        ''' <remarks>同一キーがある場合は
        ''' 古いレコード削除</remarks>
        Public Shared Sub Append_Table_HihoInfo(ByVal cFutanNum As String, ByVal cJukyuNum As String)
            Dim rowArray() As DataRow
            Dim mdrow As DataRow

            ' The arguments only pick the old row to remove; the new row is built from the
            ' HihoInfo_ properties, so callers must fill those first.
            Try
                '  古いレコード削除
                rowArray = Tbl_HihoInfo.Select("福祉医療費負担番号 = '" & Replace(cFutanNum, "'", "''") & "' AND 福祉医療費受給者番号 = '" & Replace(cJukyuNum, "'", "''") & "'")

                If rowArray.Length <> 0 Then
                    rowArray(0).Delete()
                    ' AcceptChanges removes the deleted row from the table outright, so a new row
                    ' with the same key can be added without a constraint error; it also commits
                    ' any other pending changes in the table.
                    Tbl_HihoInfo.AcceptChanges()
                End If

                '新しいレコード追加
                mdrow = Tbl_HihoInfo.NewRow

                mdrow("福祉医療費負担番号") = HihoInfo_FutanNum
                mdrow("福祉医療費受給者番号") = HihoInfo_JukyuNum
                mdrow("氏名") = HihoInfo_Name
                mdrow("性別") = HihoInfo_Sex
                mdrow("生年月日") = HihoInfo_BirthDay
                mdrow("被保険者証・記号") = HihoInfo_HihoKigo
                mdrow("被保険者証・番号") = HihoInfo_HihoNum
                mdrow("保険者番号") = HihoInfo_HokenNum
                mdrow("給付割合") = HihoInfo_Wariai
                mdrow("入外区分") = HihoInfo_Nyugai
                mdrow("一般後期区分") = HihoInfo_Ipan
                mdrow("公費負担者番号") = HihoInfo_KouhiFutan

                ' Adding throws if the properties' key pair already belongs to a row that was not
                ' removed above.
                Tbl_HihoInfo.Rows.Add(mdrow)

                Tbl_HihoInfo.PrimaryKey = {Tbl_HihoInfo.Columns("福祉医療費負担番号"), Tbl_HihoInfo.Columns("福祉医療費受給者番号")}

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' 保険テーブルのデータ退避
        ''' </summary>
        Public Shared Sub Write_HihoInfoFile()
            '退避ファイル削除
            Try
                ' File.Delete does nothing when the file is missing; after the delete, the writer
                ' opened in append mode starts on an empty file, so the file ends up holding
                ' exactly the current rows.
                System.IO.File.Delete(FilePath)
            Catch fe As Exception
                Throw
            End Try

            Dim writer As New System.IO.StreamWriter(FilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim strbuf As New System.Text.StringBuilder

            Try
                For Each dr As DataRow In Tbl_HihoInfo.Rows

                    ' Resetting the length lets one builder be reused for every row.
                    strbuf.Length = 0

                    ' Fields are written in the same order SetTable_HihoInfo reads them and
                    ' without quoting, so a comma inside a value is read back as a field
                    ' separator.
                    strbuf.Append(dr("福祉医療費負担番号").ToString & ",")
                    strbuf.Append(dr("福祉医療費受給者番号").ToString & ",")
                    strbuf.Append(dr("氏名").ToString & ",")
                    strbuf.Append(dr("性別").ToString & ",")
                    strbuf.Append(dr("生年月日").ToString & ",")
                    strbuf.Append(dr("被保険者証・記号").ToString & ",")
                    strbuf.Append(dr("被保険者証・番号").ToString & ",")
                    strbuf.Append(dr("保険者番号").ToString & ",")
                    strbuf.Append(dr("給付割合").ToString & ",")
                    strbuf.Append(dr("入外区分").ToString & ",")
                    strbuf.Append(dr("一般後期区分").ToString & ",")
                    strbuf.Append(dr("公費負担者番号").ToString)

                    writer.Write(strbuf.ToString & vbCrLf)
                Next

            Catch ex As Exception
                Throw
            Finally
                ' Closing in Finally releases the file on every path, and any rows written before
                ' a failure stay in it.
                writer.Close()
            End Try
        End Sub


    End Class

End Module
