''' <summary>
''' Keeps a table of 24-field records in memory, loads it from a Shift_JIS comma-separated file at
''' FilePath and saves it back there, and moves single records between the table and a set of shared
''' properties. SetTable_FESD001 reads the file into a new DataTable and swaps it in.
''' Read_Row_FESD001 copies one row into the properties, and RowAdd_FESD001 and Modify_Row_FESD001
''' copy the properties back as a new or replaced row. Write_FESD001File rewrites the file from the
''' table. All state is Shared, so there is one record buffer and one table for the whole program.
''' FilePath must be set, and SetTable_FESD001 run to create the columns, before the other methods
''' are used.
''' </summary>
Module Comm_FESD001
    Public Class CommFESD001
        ''' <summary>
        ''' SetTable_FESD001 and Write_FESD001File both use this path, so the file that was loaded
        ''' is the one that gets overwritten.
        ''' </summary>
        Public Shared FilePath As String
        ''' <summary>
        ''' Row count of Tbl_FESD001, set on load and after RowAdd_FESD001. Modify_Row_FESD001
        ''' leaves it alone because replacing a row does not change the count.
        ''' </summary>
        Public Shared Tbl_MaxRow As Integer
        ''' <summary>
        ''' Each load resets this to 0; no other method here changes it.
        ''' </summary>
        Public Shared Tbl_PosRow As Integer
        ''' <summary>
        ''' Backing fields for the one-record buffer exposed by the properties below. Each holds
        ''' Nothing until a caller or Read_Row_FESD001 sets it.
        ''' </summary>
        Private Shared _FESD001_Todofuken As String
        Private Shared _FESD001_Tensu As String
        Private Shared _FESD001_Iryokikan As String
        Private Shared _FESD001_ShinYYMM As String
        Private Shared _FESD001_IpanKbn As String
        Private Shared _FESD001_Nyugai As String
        Private Shared _FESD001_Fukufutan As String
        Private Shared _FESD001_Fukujukyu As String
        Private Shared _FESD001_Sex As String
        Private Shared _FESD001_Birthday As String
        Private Shared _FESD001_Hokensha As String
        Private Shared _FESD001_Wariai As String
        Private Shared _FESD001_Nisu As String
        Private Shared _FESD001_Fukutensu As String
        Private Shared _FESD001_Fukuseikyu As String
        Private Shared _FESD001_Itibu As String
        Private Shared _FESD001_Tokushu As String
        Private Shared _FESD001_NyuinYMD As String
        Private Shared _FESD001_Name As String
        Private Shared _FESD001_Hihokigo As String
        Private Shared _FESD001_Hihoban As String
        Private Shared _FESD001_Kouhifutan As String
        Private Shared _FESD001_Kouhitensu As String
        Private Shared _FESD001_Biko As String
        ''' <summary>
        ''' Starts with no columns. Until SetTable_FESD001 replaces it, RowAdd_FESD001 and the row
        ''' methods fail because the named columns do not exist.
        ''' </summary>
        Public Shared Tbl_FESD001 As New DataTable
        Public Shared Tbl_FESD001_Hikaku As New DataTable

        ''' <summary>
        ''' Each property below passes straight through to its field. Together they hold one record,
        ''' with one property for each column of Tbl_FESD001.
        ''' </summary>
        Public Shared Property FESD001_Todofuken() As String
            Get
                Return _FESD001_Todofuken
            End Get
            Set(ByVal Value As String)
                _FESD001_Todofuken = Value
            End Set
        End Property

        Public Shared Property FESD001_Tensu() As String
            Get
                Return _FESD001_Tensu
            End Get
            Set(ByVal Value As String)
                _FESD001_Tensu = Value
            End Set
        End Property

        Public Shared Property FESD001_Iryokikan() As String
            Get
                Return _FESD001_Iryokikan
            End Get
            Set(ByVal Value As String)
                _FESD001_Iryokikan = Value
            End Set
        End Property

        Public Shared Property FESD001_ShinYYMM() As String
            Get
                Return _FESD001_ShinYYMM
            End Get
            Set(ByVal Value As String)
                _FESD001_ShinYYMM = Value
            End Set
        End Property

        Public Shared Property FESD001_IpanKbn() As String
            Get
                Return _FESD001_IpanKbn
            End Get
            Set(ByVal Value As String)
                _FESD001_IpanKbn = Value
            End Set
        End Property

        Public Shared Property FESD001_Nyugai() As String
            Get
                Return _FESD001_Nyugai
            End Get
            Set(ByVal Value As String)
                _FESD001_Nyugai = Value
            End Set
        End Property

        Public Shared Property FESD001_Fukufutan() As String
            Get
                Return _FESD001_Fukufutan
            End Get
            Set(ByVal Value As String)
                _FESD001_Fukufutan = Value
            End Set
        End Property

        Public Shared Property FESD001_Fukujukyu() As String
            Get
                Return _FESD001_Fukujukyu
            End Get
            Set(ByVal Value As String)
                _FESD001_Fukujukyu = Value
            End Set
        End Property

        Public Shared Property FESD001_Sex() As String
            Get
                Return _FESD001_Sex
            End Get
            Set(ByVal Value As String)
                _FESD001_Sex = Value
            End Set
        End Property

        Public Shared Property FESD001_Birthday() As String
            Get
                Return _FESD001_Birthday
            End Get
            Set(ByVal Value As String)
                _FESD001_Birthday = Value
            End Set
        End Property

        Public Shared Property FESD001_Hokensha() As String
            Get
                Return _FESD001_Hokensha
            End Get
            Set(ByVal Value As String)
                _FESD001_Hokensha = Value
            End Set
        End Property

        Public Shared Property FESD001_Wariai() As String
            Get
                Return _FESD001_Wariai
            End Get
            Set(ByVal Value As String)
                _FESD001_Wariai = Value
            End Set
        End Property

        Public Shared Property FESD001_Nisu() As String
            Get
                Return _FESD001_Nisu
            End Get
            Set(ByVal Value As String)
                _FESD001_Nisu = Value
            End Set
        End Property

        Public Shared Property FESD001_Fukutensu() As String
            Get
                Return _FESD001_Fukutensu
            End Get
            Set(ByVal Value As String)
                _FESD001_Fukutensu = Value
            End Set
        End Property

        Public Shared Property FESD001_Fukuseikyu() As String
            Get
                Return _FESD001_Fukuseikyu
            End Get
            Set(ByVal Value As String)
                _FESD001_Fukuseikyu = Value
            End Set
        End Property

        Public Shared Property FESD001_Itibu() As String
            Get
                Return _FESD001_Itibu
            End Get
            Set(ByVal Value As String)
                _FESD001_Itibu = Value
            End Set
        End Property

        Public Shared Property FESD001_Tokushu() As String
            Get
                Return _FESD001_Tokushu
            End Get
            Set(ByVal Value As String)
                _FESD001_Tokushu = Value
            End Set
        End Property

        Public Shared Property FESD001_NyuinYMD() As String
            Get
                Return _FESD001_NyuinYMD
            End Get
            Set(ByVal Value As String)
                _FESD001_NyuinYMD = Value
            End Set
        End Property

        Public Shared Property FESD001_Name() As String
            Get
                Return _FESD001_Name
            End Get
            Set(ByVal Value As String)
                _FESD001_Name = Value
            End Set
        End Property

        Public Shared Property FESD001_Hihokigo() As String
            Get
                Return _FESD001_Hihokigo
            End Get
            Set(ByVal Value As String)
                _FESD001_Hihokigo = Value
            End Set
        End Property

        Public Shared Property FESD001_Hihoban() As String
            Get
                Return _FESD001_Hihoban
            End Get
            Set(ByVal Value As String)
                _FESD001_Hihoban = Value
            End Set
        End Property

        Public Shared Property FESD001_Kouhifutan() As String
            Get
                Return _FESD001_Kouhifutan
            End Get
            Set(ByVal Value As String)
                _FESD001_Kouhifutan = Value
            End Set
        End Property

        Public Shared Property FESD001_Kouhitensu() As String
            Get
                Return _FESD001_Kouhitensu
            End Get
            Set(ByVal Value As String)
                _FESD001_Kouhitensu = Value
            End Set
        End Property

        Public Shared Property FESD001_Biko() As String
            Get
                Return _FESD001_Biko
            End Get
            Set(ByVal Value As String)
                _FESD001_Biko = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new table with the 24 columns, fills it from the file at FilePath if one
        ''' exists, and installs it as Tbl_FESD001 with the counters reset.
        ''' </summary>
        Public Shared Sub SetTable_FESD001()
            Dim Tbl As New DataTable

            Dim datas() As String

            ' The column order here is the field order of the file. datas(0) goes to the first
            ' column, and Write_FESD001File writes fields in the same order, so adding or moving a
            ' column means changing all three places together.
            Tbl.Columns.Add("都道府県", GetType(String))
            Tbl.Columns.Add("点数表", GetType(String))
            Tbl.Columns.Add("医療機関番号", GetType(String))
            Tbl.Columns.Add("診療年月", GetType(String))
            Tbl.Columns.Add("一般後期区分", GetType(String))
            Tbl.Columns.Add("本人家族入外区分", GetType(String))
            Tbl.Columns.Add("福祉医療費負担者番号", GetType(String))
            Tbl.Columns.Add("福祉医療費受給者番号", GetType(String))
            Tbl.Columns.Add("性別", GetType(String))
            Tbl.Columns.Add("生年月日", GetType(String))
            Tbl.Columns.Add("保険者番号", GetType(String))
            Tbl.Columns.Add("給付割合", GetType(String))
            Tbl.Columns.Add("診療日数", GetType(String))
            Tbl.Columns.Add("福祉医療費請求点数", GetType(String))
            Tbl.Columns.Add("福祉医療費請求額", GetType(String))
            Tbl.Columns.Add("一部負担金", GetType(String))
            Tbl.Columns.Add("特殊区分", GetType(String))
            Tbl.Columns.Add("入院年月日", GetType(String))
            Tbl.Columns.Add("氏名", GetType(String))
            Tbl.Columns.Add("被保険者証・記号", GetType(String))
            Tbl.Columns.Add("被保険者証・番号", GetType(String))
            Tbl.Columns.Add("公費負担者番号", GetType(String))
            Tbl.Columns.Add("公費対象点数", GetType(String))
            Tbl.Columns.Add("備考", GetType(String))

            Try
                ' If no file exists at FilePath, the loop is skipped and the table is replaced by
                ' an empty one that has all 24 columns, so Tbl_MaxRow becomes 0.
                If System.IO.File.Exists(FilePath) Then
                    ' Reading and writing both use Shift_JIS, so the Japanese text comes back
                    ' unchanged after a save and reload.
                    Using sr As New FileIO.TextFieldParser(FilePath, System.Text.Encoding.GetEncoding("shift_jis"))
                        sr.SetDelimiters(",")
                        sr.HasFieldsEnclosedInQuotes = True
                        ' Leading and trailing spaces inside fields are kept, so padded values
                        ' read back exactly as they were written.
                        sr.TrimWhiteSpace = False
                        Do While Not sr.EndOfData
                            ' A field in double quotes may hold commas and line breaks, as
                            ' Write_FESD001File writes them. Each record needs at least 24 fields:
                            ' a short one raises IndexOutOfRangeException, fields past the 24th are
                            ' dropped, and blank lines are skipped.
                            datas = sr.ReadFields()
                            ' Fields go into columns by position. For example, the 19th field
                            ' (index 18) lands in 氏名.
                            Tbl.Rows.Add(
                                datas(0), datas(1), datas(2), datas(3), datas(4), datas(5), datas(6), datas(7), datas(8), datas(9), datas(10),
                                datas(11), datas(12), datas(13), datas(14), datas(15), datas(16), datas(17), datas(18), datas(19), datas(20),
                                datas(21), datas(22), datas(23)
                            )
                        Loop
                    End Using
                End If

                ' Clearing happens only after the file has been read. If reading throws, the
                ' shared table and the counters keep what they held.
                Tbl_FESD001.Clear()
                ' This counts the newly read table, not the one just cleared.
                Tbl_MaxRow = Tbl.Rows.Count
                Tbl_PosRow = 0

                ' The old table object is replaced, not refilled. Code still holding a reference
                ' to the earlier Tbl_FESD001 sees it emptied by Clear above and does not see the
                ' new rows.
                Tbl_FESD001 = Tbl
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Appends the buffered properties as a new row at the end of the table and leaves
        ''' Tbl_PosRow unchanged. Nothing is checked first, so a copy of an existing record is added
        ''' as another row.
        ''' </summary>
        Public Shared Sub RowAdd_FESD001()
            Try
                ' The new row stays detached until Rows.Add below, so an exception while filling
                ' it leaves the table unchanged.
                Dim newRow As DataRow = Tbl_FESD001.NewRow()

                newRow("都道府県") = FESD001_Todofuken
                newRow("点数表") = FESD001_Tensu
                newRow("医療機関番号") = FESD001_Iryokikan
                newRow("診療年月") = FESD001_ShinYYMM
                newRow("一般後期区分") = FESD001_IpanKbn
                newRow("本人家族入外区分") = FESD001_Nyugai
                newRow("福祉医療費負担者番号") = FESD001_Fukufutan
                newRow("福祉医療費受給者番号") = FESD001_Fukujukyu
                newRow("性別") = FESD001_Sex
                newRow("生年月日") = FESD001_Birthday
                newRow("保険者番号") = FESD001_Hokensha
                newRow("給付割合") = FESD001_Wariai
                newRow("診療日数") = FESD001_Nisu
                newRow("福祉医療費請求点数") = FESD001_Fukutensu
                newRow("福祉医療費請求額") = FESD001_Fukuseikyu
                newRow("一部負担金") = FESD001_Itibu
                newRow("特殊区分") = FESD001_Tokushu
                newRow("入院年月日") = FESD001_NyuinYMD
                newRow("氏名") = FESD001_Name
                newRow("被保険者証・記号") = FESD001_Hihokigo
                newRow("被保険者証・番号") = FESD001_Hihoban
                newRow("公費負担者番号") = FESD001_Kouhifutan
                newRow("公費対象点数") = FESD001_Kouhitensu
                newRow("備考") = FESD001_Biko

                Tbl_FESD001.Rows.Add(newRow)
                ' Tbl_MaxRow is recounted from the table. After loading 5 rows and adding one, it
                ' is 6.
                Tbl_MaxRow = Get_RowCnt()

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Fills the shared buffer from row nRow, counting from zero. Each value goes through
        ''' ToString, so a DBNull cell becomes an empty string rather than Nothing. If nRow is below
        ''' 0 or at or past the row count, the first line throws and none of the properties change.
        ''' </summary>
        Public Shared Sub Read_Row_FESD001(nRow As Integer)
            Try
                FESD001_Todofuken = Tbl_FESD001.Rows(nRow).Item("都道府県").ToString
                FESD001_Tensu = Tbl_FESD001.Rows(nRow).Item("点数表").ToString
                FESD001_Iryokikan = Tbl_FESD001.Rows(nRow).Item("医療機関番号").ToString
                FESD001_ShinYYMM = Tbl_FESD001.Rows(nRow).Item("診療年月").ToString
                FESD001_IpanKbn = Tbl_FESD001.Rows(nRow).Item("一般後期区分").ToString
                FESD001_Nyugai = Tbl_FESD001.Rows(nRow).Item("本人家族入外区分").ToString
                FESD001_Fukufutan = Tbl_FESD001.Rows(nRow).Item("福祉医療費負担者番号").ToString
                FESD001_Fukujukyu = Tbl_FESD001.Rows(nRow).Item("福祉医療費受給者番号").ToString
                FESD001_Sex = Tbl_FESD001.Rows(nRow).Item("性別").ToString
                FESD001_Birthday = Tbl_FESD001.Rows(nRow).Item("生年月日").ToString
                FESD001_Hokensha = Tbl_FESD001.Rows(nRow).Item("保険者番号").ToString
                FESD001_Wariai = Tbl_FESD001.Rows(nRow).Item("給付割合").ToString
                FESD001_Nisu = Tbl_FESD001.Rows(nRow).Item("診療日数").ToString
                FESD001_Fukutensu = Tbl_FESD001.Rows(nRow).Item("福祉医療費請求点数").ToString
                FESD001_Fukuseikyu = Tbl_FESD001.Rows(nRow).Item("福祉医療費請求額").ToString
                FESD001_Itibu = Tbl_FESD001.Rows(nRow).Item("一部負担金").ToString
                FESD001_Tokushu = Tbl_FESD001.Rows(nRow).Item("特殊区分").ToString
                FESD001_NyuinYMD = Tbl_FESD001.Rows(nRow).Item("入院年月日").ToString
                FESD001_Name = Tbl_FESD001.Rows(nRow).Item("氏名").ToString
                FESD001_Hihokigo = Tbl_FESD001.Rows(nRow).Item("被保険者証・記号").ToString
                FESD001_Hihoban = Tbl_FESD001.Rows(nRow).Item("被保険者証・番号").ToString
                FESD001_Kouhifutan = Tbl_FESD001.Rows(nRow).Item("公費負担者番号").ToString
                FESD001_Kouhitensu = Tbl_FESD001.Rows(nRow).Item("公費対象点数").ToString
                FESD001_Biko = Tbl_FESD001.Rows(nRow).Item("備考").ToString

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Overwrites row nRow in place with the buffer, the reverse of Read_Row_FESD001. Calling
        ''' Read_Row_FESD001, changing some properties, and then calling this method with the same
        ''' nRow changes only those columns. If nRow is out of range, the first assignment throws
        ''' and the row is left as it was.
        ''' </summary>
        Public Shared Sub Modify_Row_FESD001(nRow As Integer)
            Try
                Tbl_FESD001.Rows(nRow).Item("都道府県") = FESD001_Todofuken
                Tbl_FESD001.Rows(nRow).Item("点数表") = FESD001_Tensu
                Tbl_FESD001.Rows(nRow).Item("医療機関番号") = FESD001_Iryokikan
                Tbl_FESD001.Rows(nRow).Item("診療年月") = FESD001_ShinYYMM
                Tbl_FESD001.Rows(nRow).Item("一般後期区分") = FESD001_IpanKbn
                Tbl_FESD001.Rows(nRow).Item("本人家族入外区分") = FESD001_Nyugai
                Tbl_FESD001.Rows(nRow).Item("福祉医療費負担者番号") = FESD001_Fukufutan
                Tbl_FESD001.Rows(nRow).Item("福祉医療費受給者番号") = FESD001_Fukujukyu
                Tbl_FESD001.Rows(nRow).Item("性別") = FESD001_Sex
                Tbl_FESD001.Rows(nRow).Item("生年月日") = FESD001_Birthday
                Tbl_FESD001.Rows(nRow).Item("保険者番号") = FESD001_Hokensha
                Tbl_FESD001.Rows(nRow).Item("給付割合") = FESD001_Wariai
                Tbl_FESD001.Rows(nRow).Item("診療日数") = FESD001_Nisu
                Tbl_FESD001.Rows(nRow).Item("福祉医療費請求点数") = FESD001_Fukutensu
                Tbl_FESD001.Rows(nRow).Item("福祉医療費請求額") = FESD001_Fukuseikyu
                Tbl_FESD001.Rows(nRow).Item("一部負担金") = FESD001_Itibu
                Tbl_FESD001.Rows(nRow).Item("特殊区分") = FESD001_Tokushu
                Tbl_FESD001.Rows(nRow).Item("入院年月日") = FESD001_NyuinYMD
                Tbl_FESD001.Rows(nRow).Item("氏名") = FESD001_Name
                Tbl_FESD001.Rows(nRow).Item("被保険者証・記号") = FESD001_Hihokigo
                Tbl_FESD001.Rows(nRow).Item("被保険者証・番号") = FESD001_Hihoban
                Tbl_FESD001.Rows(nRow).Item("公費負担者番号") = FESD001_Kouhifutan
                Tbl_FESD001.Rows(nRow).Item("公費対象点数") = FESD001_Kouhitensu
                Tbl_FESD001.Rows(nRow).Item("備考") = FESD001_Biko

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Writes every row of Tbl_FESD001 to FilePath, replacing the file, with fields joined by
        ''' commas in column order. File.Delete raises no error when the file is missing, so the
        ''' first save to a new path works too.
        ''' </summary>
        Public Shared Sub Write_FESD001File()
            Try
                System.IO.File.Delete(FilePath)
            Catch ex As Exception
                Throw
            End Try

            ' Append mode is on, but the file was just deleted, so the output holds only the rows
            ' written below.
            Dim sw As New System.IO.StreamWriter(FilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim sb As New System.Text.StringBuilder

            Try
                For Each row As DataRow In Tbl_FESD001.Rows
                    ' The builder is reused for each row; setting Length to 0 empties it before
                    ' the next row is built.
                    sb.Length = 0
                    ' ToString turns a DBNull cell into an empty field, and Csv_Field then adds
                    ' quotes only to values that need them.
                    sb.Append(Csv_Field(row("都道府県").ToString) + ",")
                    sb.Append(Csv_Field(row("点数表").ToString) + ",")
                    sb.Append(Csv_Field(row("医療機関番号").ToString) + ",")
                    sb.Append(Csv_Field(row("診療年月").ToString) + ",")
                    sb.Append(Csv_Field(row("一般後期区分").ToString) + ",")
                    sb.Append(Csv_Field(row("本人家族入外区分").ToString) + ",")
                    sb.Append(Csv_Field(row("福祉医療費負担者番号").ToString) + ",")
                    sb.Append(Csv_Field(row("福祉医療費受給者番号").ToString) + ",")
                    sb.Append(Csv_Field(row("性別").ToString) + ",")
                    sb.Append(Csv_Field(row("生年月日").ToString) + ",")
                    sb.Append(Csv_Field(row("保険者番号").ToString) + ",")
                    sb.Append(Csv_Field(row("給付割合").ToString) + ",")
                    sb.Append(Csv_Field(row("診療日数").ToString) + ",")
                    sb.Append(Csv_Field(row("福祉医療費請求点数").ToString) + ",")
                    sb.Append(Csv_Field(row("福祉医療費請求額").ToString) + ",")
                    sb.Append(Csv_Field(row("一部負担金").ToString) + ",")
                    sb.Append(Csv_Field(row("特殊区分").ToString) + ",")
                    sb.Append(Csv_Field(row("入院年月日").ToString) + ",")
                    sb.Append(Csv_Field(row("氏名").ToString) + ",")
                    sb.Append(Csv_Field(row("被保険者証・記号").ToString) + ",")
                    sb.Append(Csv_Field(row("被保険者証・番号").ToString) + ",")
                    sb.Append(Csv_Field(row("公費負担者番号").ToString) + ",")
                    sb.Append(Csv_Field(row("公費対象点数").ToString) + ",")
                    ' The last field has no trailing comma, which gives 24 fields and 23 commas
                    ' per line, the field count SetTable_FESD001 needs.
                    sb.Append(Csv_Field(row("備考").ToString))

                    ' Every line, including the last, ends in CRLF, so the loader stops without
                    ' reading an empty line.
                    sw.Write(sb.ToString & vbCrLf)
                Next
            Catch ex As Exception
                Throw
            Finally
                ' Close runs in Finally, so the file handle is released and any buffered text is
                ' flushed even when a row throws.
                sw.Close()
            End Try
        End Sub

        ''' <summary>
        ''' A value holding a comma, a double quote or a line break is put in double quotes, with its
        ''' quotes doubled, so that SetTable_FESD001 reads it back as one field. Others stay as they are.
        ''' </summary>
        Private Shared Function Csv_Field(ByVal Value As String) As String
            ' Examples: 12,3 contains a comma and becomes "12,3"; a"b becomes "a""b"; 0123 stays
            ' 0123. An empty string contains none of these characters and is returned empty.
            If Value.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then
                Return Value
            End If
            Return """" & Value.Replace("""", """""") & """"
        End Function

        ''' <summary>
        ''' Counts the rows of Tbl_FESD001 as it is right now, so the result follows rows added or
        ''' removed directly on the table. Tbl_MaxRow, by contrast, only changes when it is
        ''' assigned.
        ''' </summary>
        Public Shared Function Get_RowCnt() As Integer
            Get_RowCnt = Tbl_FESD001.Rows.Count
        End Function
    End Class
End Module
