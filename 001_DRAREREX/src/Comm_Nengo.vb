''' <summary>
''' Holds an era master as a Hashtable from code string to era name, saved as Shift-JIS "code,name"
''' lines at FilePath. FileCreate seeds the file with five entries when it is missing, and
''' SetHash_NengoMst loads it into Hash_NengoMst. Select_Hash_NewNengo and Modify_Hash_NengoMst read
''' and replace the entry under code "5" through Nengo_Name. Write_NengoFile writes the whole map
''' back, and FilePath must be set and the map loaded before the select, modify or write calls.
''' </summary>
Module Comm_Nengo
    Class CommNengo

        '適用元号マスタ
        Public Shared Hash_NengoMst As New Hashtable

        'ファイルパス
        Public Shared FilePath As String

        Public Shared Property Nengo_Code As String
        Public Shared Property Nengo_Name As String


        ''' <summary>
        ''' 元号区分マスタファイルの作成
        ''' </summary>
        Public Shared Sub FileCreate()
            ' An existing file is left unchanged, so entries saved by Write_NengoFile are not
            ' reset to these defaults.
            Try
                If System.IO.File.Exists(FilePath) Then
                    Exit Sub
                End If
            Catch ex As Exception
                Throw
            End Try

            Dim writer As New System.IO.StreamWriter(FilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))

            Try
                ' Codes 1 to 5 are written in ascending order; code 5 is the entry that
                ' Select_Hash_NewNengo and Modify_Hash_NengoMst address.
                writer.Write("1,明治" & vbCrLf)
                writer.Write("2,大正" & vbCrLf)
                writer.Write("3,昭和" & vbCrLf)
                writer.Write("4,平成" & vbCrLf)
                writer.Write("5,令和" & vbCrLf)
            Catch ex As Exception
                Throw
            Finally
                writer.Close()
            End Try
        End Sub

        ''' <summary>
        ''' 元号区分マスタ格納HASHの作成
        ''' </summary>
        Public Shared Sub SetHash_NengoMst()

            Dim Buf() As String

            Try

                ' The map is cleared before reading, so a read that fails partway leaves it
                ' holding only the lines read so far.
                Hash_NengoMst.Clear()

                Using sr As New System.IO.StreamReader(FilePath, System.Text.Encoding.GetEncoding("shift_jis"))
                    Do While sr.Peek() >= 0
                        Buf = sr.ReadLine().Split(","c)
                        ' Add throws on a repeated code, a line without a comma makes Buf(1)
                        ' throw, and text after a second comma is dropped.
                        Hash_NengoMst.Add(Buf(0), Buf(1))
                    Loop
                End Using

            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' 最新元号の取得
        ''' </summary>
        Public Shared Function Select_Hash_NewNengo() As String
            Try
                ' Yields Nothing when code 5 is absent, because the Hashtable indexer returns
                ' Nothing for a missing key.
                Nengo_Name = CType(CommNengo.Hash_NengoMst("5"), String)
                Return Nengo_Name
            Catch ex As Exception
                Throw
            End Try
        End Function


        ''' <summary>
        ''' 元号テーブルの該当項目更新
        ''' </summary>
        Public Shared Sub Modify_Hash_NengoMst()
            Try
                ' Assigning through the indexer adds code 5 if it is missing and otherwise
                ' replaces its name; the change reaches the file only when Write_NengoFile runs.
                CommNengo.Hash_NengoMst("5") = Nengo_Name
            Catch ex As Exception
                Throw
            End Try
        End Sub


        ''' <summary>
        ''' 適用元号マスタファイルの出力
        ''' </summary>
        Public Shared Sub Write_NengoFile()
            Try
                ' Deleting first means the append-mode writer below starts on an empty file; a
                ' missing file is not an error for File.Delete.
                System.IO.File.Delete(FilePath)
            Catch fe As Exception
                Throw
            End Try

            Dim writer As New System.IO.StreamWriter(FilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim strbuf As New System.Text.StringBuilder

            Try

                ' Lines come out in the Hashtable's enumeration order, which need not match code
                ' order.
                For Each de As DictionaryEntry In CommNengo.Hash_NengoMst

                    strbuf.Length = 0
                    strbuf.Append(de.Key & ",")
                    strbuf.Append(de.Value)
                    writer.Write(strbuf.ToString & vbCrLf)

                Next

            Catch ex As Exception
                Throw
            Finally
                writer.Close()
            End Try

        End Sub

    End Class

End Module
