''' <summary>
''' Keeps a small settings file of key,value lines in Shift_JIS and exposes its five entries as
''' shared properties of CommConf. FilePath must be set before any call. To load, FileCreate writes
''' a blank template if the file is missing, SetHash_Conf reads every line into Hash_Conf, and
''' Select_Hash_Conf copies the five known keys into the properties. To save, Modify_Hash_Conf
''' copies the properties back into Hash_Conf and Write_ConfFile rewrites the file from the table.
''' Hash_Conf is the state these steps share, so the properties and the file agree only after the
''' matching copy step has run.
''' </summary>
Module Comm_Conf

    Public Class CommConf
        Public Shared FilePath As String
        ''' <summary>
        ''' Holds the raw pairs read from the file, keyed by the Japanese labels that FileCreate
        ''' writes, with values kept as strings.
        ''' </summary>
        Public Shared Hash_Conf As New Hashtable
        Private Shared _Conf_IryoNum As String
        Private Shared _Conf_SeikyuYM As String
        Private Shared _Conf_OutPath As String
        Private Shared _Conf_AutoDel As String
        Private Shared _Conf_Kikan As String
        Public Shared Property Conf_IryoNum As String
            Get
                Return _Conf_IryoNum
            End Get
            Set(ByVal value As String)
                _Conf_IryoNum = value
            End Set
        End Property
        Public Shared Property Conf_SeikyuYM As String
            Get
                Return _Conf_SeikyuYM
            End Get
            Set(ByVal value As String)
                _Conf_SeikyuYM = value
            End Set
        End Property
        Public Shared Property Conf_OutPath As String
            Get
                Return _Conf_OutPath
            End Get
            Set(ByVal value As String)
                _Conf_OutPath = value
            End Set
        End Property
        Public Shared Property Conf_AutoDel As String
            Get
                Return _Conf_AutoDel
            End Get
            Set(ByVal value As String)
                _Conf_AutoDel = value
            End Set
        End Property
        Public Shared Property Conf_Kikan As String
            Get
                Return _Conf_Kikan
            End Get
            Set(ByVal value As String)
                _Conf_Kikan = value
            End Set
        End Property

        ''' <summary>
        ''' Returns at once when the file exists, so existing settings are never overwritten.
        ''' Otherwise each key is written followed by a comma and no value, which SetHash_Conf later
        ''' reads as an empty value: "請求年月," splits into the key and "".
        ''' </summary>
        Public Shared Sub FileCreate()

            Try
                If System.IO.File.Exists(FilePath) Then
                    Exit Sub
                End If
            Catch ex As Exception
                Throw
            End Try

            Using sw As New System.IO.StreamWriter(FilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))

                Try
                    sw.Write("医療機関番号," & vbCrLf)
                    sw.Write("請求年月," & vbCrLf)
                    sw.Write("出力先," & vbCrLf)
                    sw.Write("自動削除," & vbCrLf)
                    sw.Write("保存期間," & vbCrLf)
                Catch ex As Exception
                    Throw
                End Try
            End Using

        End Sub
        Public Shared Sub SetHash_Conf()

            '設定ファイルの内容をHashに読み込む

            Try
                'Hash初期化
                Hash_Conf.Clear()

                '1行ずつ読込
                Using sr As New IO.StreamReader(FilePath, System.Text.Encoding.GetEncoding("shift_jis"))

                    ' Peek returns -1 at end of stream, which ends the loop. A line without a
                    ' comma splits into one element, so line(1) throws, and a repeated key makes
                    ' Add throw; either way the table is left partly filled. Text after a second
                    ' comma on a line is dropped.
                    While sr.Peek() >= 0
                        Dim line As String() = sr.ReadLine().Split(","c)
                        Hash_Conf.Add(line(0), line(1))
                    End While
                End Using

            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Shared Sub Select_Hash_Conf()
            '変数にConf情報を移し変え
            Try
                ' A key missing from Hash_Conf gives Nothing from the indexer, so the matching
                ' property becomes Nothing instead of raising an error.
                Conf_IryoNum = CStr(Hash_Conf("医療機関番号"))
                Conf_SeikyuYM = CStr(Hash_Conf("請求年月"))
                Conf_OutPath = CStr(Hash_Conf("出力先"))
                Conf_AutoDel = CStr(Hash_Conf("自動削除"))
                Conf_Kikan = CStr(Hash_Conf("保存期間"))

            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Shared Sub Modify_Hash_Conf()

            '変数の内容に書き換える

            Try
                ' The indexer adds an absent key and replaces an existing one, so unlike Add in
                ' SetHash_Conf this never fails on duplicates.
                Hash_Conf("医療機関番号") = Conf_IryoNum
                Hash_Conf("請求年月") = Conf_SeikyuYM
                Hash_Conf("出力先") = Conf_OutPath
                Hash_Conf("自動削除") = Conf_AutoDel
                Hash_Conf("保存期間") = Conf_Kikan

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Shared Sub Write_ConfFile()

            '一旦ファイル消し（2018/09/20）
            Try
                ' Deleting first makes the append-mode writer below start a fresh file instead of
                ' adding lines after the old ones.
                System.IO.File.Delete(FilePath)
            Catch ex As Exception
                Throw
            End Try


            'ファイルを作成
            Using sw As New System.IO.StreamWriter(FilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim sb As New System.Text.StringBuilder()

                Try
                    'csv展開
                    For Each de As DictionaryEntry In Hash_Conf
                        'sbの初期化（2018/09/20）
                        sb.Length = 0
                        ' Hashtable enumeration order is not defined, so the lines may come out in
                        ' a different order than FileCreate wrote them; SetHash_Conf reads by key,
                        ' so the order does not matter when loading.
                        sb.Append(de.Key & ",")
                        sb.Append(de.Value)
                        sw.Write(sb.ToString() & vbCrLf)
                    Next

                Catch ex As Exception
                    Throw
                End Try
            End Using
        End Sub
    End Class

End Module
