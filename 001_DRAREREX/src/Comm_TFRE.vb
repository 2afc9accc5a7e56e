' Provides shared helpers for the forms: fixed code-to-label tables, status-bar messages taken
' from a message master, keypress filters that keep inputs numeric, a check-digit calculator, era
' year-month and year-month-day validation, output file naming and a test for an already open
' form. SetHashu_All and SetHash_MsgMst fill the shared Hashtables and must run before the lookups
' and message display that read them. Era dates are strings of era code, two-digit year, month and
' optionally day; era 5 is checked here and other eras are handed to LanviBex. Get_FileName relies
' on Get_YYYYMM for the year-month part of the name.
Imports SELTARIA.TALNONOR

Module Comm_TFRE
    Public Class CommTFRE
        Public Shared Sp_GamName As String '2019/08/02 追加
        Public Shared Hash_MsgMst As New Hashtable
        Public Shared Hash_Todofuken As New Hashtable
        Public Shared Hash_Tensu As New Hashtable
        Public Shared Hash_Ipan As New Hashtable
        Public Shared Hash_Nyugai As New Hashtable
        Public Shared Hash_Seibetu As New Hashtable
        Public Shared Hash_Tokushu As New Hashtable
        Public Shared Hash_Pass As New Hashtable
        Public Shared Hash_KyufuWari As New Hashtable
        Private Const CON_FESDFILE As String = "FESD001_@1_@2.csv"

        ''' <summary>
        ''' Fills the fixed code tables with Add and never clears them first, so a second call
        ''' throws on the first duplicate key. Keys are stored as strings, so lookups must pass the
        ''' code as text, not as a number.
        ''' </summary>
        Public Shared Sub SetHashu_All()

            '都道府県コード
            Hash_Todofuken.Add("31", "鳥取県")
            Hash_Todofuken.Add("32", "島根県")
            Hash_Todofuken.Add("33", "岡山県")
            Hash_Todofuken.Add("34", "広島県")
            Hash_Todofuken.Add("35", "山口県")
            Hash_Todofuken.Add("38", "愛媛県")
            Hash_Todofuken.Add("40", "福岡県")

            '点数者区分
            Hash_Tensu.Add("1", "医科")
            Hash_Tensu.Add("3", "歯科")
            Hash_Tensu.Add("4", "調剤")
            Hash_Tensu.Add("6", "訪問看護")

            '一般後期区分
            Hash_Ipan.Add("1", "一般")
            Hash_Ipan.Add("2", "後期")

            '入通区分
            Hash_Nyugai.Add("1", "本人・家族入院")
            Hash_Nyugai.Add("2", "本人・家族外来")
            Hash_Nyugai.Add("3", "未就学者入院")
            Hash_Nyugai.Add("4", "未就学者外来")
            Hash_Nyugai.Add("7", "高齢者一般入院")
            Hash_Nyugai.Add("8", "高齢者一般外来")
            Hash_Nyugai.Add("9", "高齢者7割入院")
            Hash_Nyugai.Add("0", "高齢者7割外来")

            '性別区分
            Hash_Seibetu.Add("1", "男性")
            Hash_Seibetu.Add("2", "女性")

            '特殊被保険者起因区分
            Hash_Tokushu.Add("2", "限度額2万円")
            Hash_Tokushu.Add("5", "限度額1万円")

            Hash_Pass.Add("1", "pass")

            Hash_KyufuWari.Add("7", "7割")
            Hash_KyufuWari.Add("8", "8割")
            Hash_KyufuWari.Add("9", "9割")

        End Sub

        ''' <summary>
        ''' Loads the embedded message master, one code,text pair per line, into Hash_MsgMst after
        ''' clearing it, so reloading is allowed. A line without a comma or a repeated code throws
        ''' and leaves the table partly filled, and any message text after a second comma is
        ''' dropped.
        ''' </summary>
        Public Shared Sub SetHash_MsgMst()

            '埋込みリソースファイル取得
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim fileStream As System.IO.Stream = asm.GetManifestResourceStream("DRAREREX.Msgmst.csv")
            Dim objReader As New System.IO.StreamReader(fileStream)

            Try
                'Hash初期化
                Hash_MsgMst.Clear()

                Using sr As New System.IO.StreamReader(fileStream, System.Text.Encoding.GetEncoding("shift_jis"))

                    While sr.Peek() >= 0
                        Dim line As String() = sr.ReadLine().Split(","c)
                        Hash_MsgMst.Add(line(0), line(1))
                    End While
                End Using
            Catch ex As Exception
                Throw
            Finally
                objReader.Close()
            End Try

        End Sub

        ''' <summary>
        ''' Shows the message for MsgCode in blue with the info icon only when the code maps to
        ''' non-empty text; an unknown code leaves the label untouched. Msg1 and Msg2 fill {0} and
        ''' {1}, e.g. "{0} of {1}" with "3" and "10" gives "3 of 10". Msg2 is ignored when Msg1 is
        ''' empty, and a {1} placeholder with only Msg1 given makes String.Format throw.
        ''' </summary>
        Public Shared Sub MsgDispOut(ByVal obj As ToolStripStatusLabel, ByVal MsgCode As String, Optional ByVal Msg1 As String = "", Optional ByVal Msg2 As String = "")

            Dim Msg As String = ""
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim fileStream As System.IO.Stream = asm.GetManifestResourceStream("DRAREREX.messageboxinfo.ico")

            Try
                If Hash_MsgMst.ContainsKey(MsgCode) Then
                    Msg = Hash_MsgMst(MsgCode).ToString
                End If
                If Msg <> "" Then

                    ' The image shown before is released once the new one is in place.
                    Dim Old_Image As Image = obj.Image
                    obj.Image = New Bitmap(fileStream)
                    If Old_Image IsNot Nothing Then Old_Image.Dispose()
                    obj.ForeColor = Color.Blue

                    'ケース分け パラメータ有無で処理分ける
                    If Msg1 = "" Then
                        obj.Text = Msg
                    ElseIf Msg2 = "" Then
                        obj.Text = String.Format(Msg, Msg1)
                    Else
                        obj.Text = String.Format(Msg, Msg1, Msg2)
                    End If
                End If

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Same rules as MsgDispOut, but shown in red with the error icon. The heading label is
        ''' also turned red and is not reset here.
        ''' </summary>
        Public Shared Sub ErrMsgDispOut(ByVal obj As ToolStripStatusLabel, ByVal MidashiLabel As Label, ByVal MsgCode As String, Optional ByVal Msg1 As String = "", Optional ByVal Msg2 As String = "")

            Dim Msg As String = ""
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim fileStream As System.IO.Stream = asm.GetManifestResourceStream("DRAREREX.messageboxerror.ico")

            Try
                If Hash_MsgMst.ContainsKey(MsgCode) Then
                    Msg = Hash_MsgMst(MsgCode).ToString
                End If
                If Msg <> "" Then
                    ' The image shown before is released once the new one is in place.
                    Dim Old_Image As Image = obj.Image
                    obj.Image = New Bitmap(fileStream)
                    If Old_Image IsNot Nothing Then Old_Image.Dispose()
                    obj.ForeColor = Color.Red
                    ' MidashiLabel must not be Nothing whenever the code is found, since its
                    ' colour is set here without a check.
                    MidashiLabel.ForeColor = Color.Red

                    If Msg1 = "" Then
                        obj.Text = Msg
                    ElseIf Msg2 = "" Then
                        obj.Text = String.Format(Msg, Msg1)
                    Else
                        obj.Text = String.Format(Msg, Msg1, Msg2)
                    End If
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' Thin wrapper over ContainsKey; a Nothing key makes Hashtable throw
        ''' ArgumentNullException.
        ''' </summary>
        Public Shared Function Hash_ExistsChk(ByVal HashuName As System.Collections.Hashtable, ByVal Key As String) As Boolean

            Return HashuName.ContainsKey(Key)

        End Function

        ''' <summary>
        ''' A key not in the table gives Nothing from the indexer, so callers that need a real value
        ''' should test with Hash_ExistsChk first.
        ''' </summary>
        Public Shared Function Get_HashData(ByVal HashuName As System.Collections.Hashtable, ByVal Key As String) As String

            Try
                Return CStr(HashuName(Key))

            Catch ex As Exception
                Throw
            End Try


        End Function

        ''' <summary>
        ''' Meant as a TextBox KeyPress handler; the DirectCast throws for any other sender type.
        ''' Setting Handled suppresses the typed character, so only digits, Backspace and ChrW(3),
        ''' ChrW(22) and ChrW(24) get through.
        ''' </summary>
        Public Shared Sub Numeric_InputChk(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

            '数値のみの入力制御
            Dim objText As System.Windows.Forms.TextBox = DirectCast(sender, System.Windows.Forms.TextBox)
            Dim keyChar As Char = e.KeyChar
            If ("0"c > keyChar OrElse keyChar > "9"c) Then
                'バックスペースキー、コピー・貼り付け・切り取りは許す
                If keyChar <> ControlChars.Back AndAlso keyChar <> ChrW(3) AndAlso keyChar <> ChrW(22) AndAlso keyChar <> ChrW(24) Then
                    e.Handled = True
                End If
            End If

        End Sub
        ''' <summary>
        ''' Same filter as Numeric_InputChk but for a ComboBox sender; passing a TextBox here makes
        ''' the DirectCast throw.
        ''' </summary>
        Public Shared Sub Numeric_InputChk_cmb(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) 'ADD 2019/08/25

            '数値のみの入力制御
            Dim objText As System.Windows.Forms.ComboBox = DirectCast(sender, System.Windows.Forms.ComboBox)
            Dim keyChar As Char = e.KeyChar
            If ("0"c > keyChar OrElse keyChar > "9"c) Then
                'バックスペースキー、コピー・貼り付け・切り取りは許す
                If keyChar <> ControlChars.Back AndAlso keyChar <> ChrW(3) AndAlso keyChar <> ChrW(22) AndAlso keyChar <> ChrW(24) Then
                    e.Handled = True
                End If
            End If

        End Sub

        ''' <summary>
        ''' Treats the last character as the check digit and computes it from the rest. It weights
        ''' the digits 2 and 1 alternately from the right, reduces two-digit products to their digit
        ''' sum, and returns 10 minus the units digit of the total, or 0. Example "951": "95" gets
        ''' weights 1 and 2, products 9 and 10 reduce to 9 and 1, the total is 10, so the result is
        ''' 0. A non-digit makes CInt throw.
        ''' </summary>
        Public Shared Function GetChkCode(NumCode As String) As Integer

            'メモ ルールとして文字列⇒Byte配列⇒int配列で行う

            '初期設定
            Dim i As Integer
            Dim num_Byte As Integer() = Nothing
            Dim num_Byte2 As Integer() = Nothing
            Dim num_Byte3 As Integer() = Nothing
            Dim upNum_Byte As Integer() = Nothing
            Dim Code_Chk1 As Integer = 0
            Dim Code_Chk2 As Integer = 0

            Try
                'ここからチェックコード計算（最終桁を除く 最終桁がチェックコードの為）
                NumCode = Mid(NumCode, 1, NumCode.ToString.Length - 1)

                'Byte配列に移し替え（チェックコードを除く）
                For i = 0 To NumCode.ToString.Length - 1
                    ReDim Preserve num_Byte(i)
                    num_Byte(i) = CInt(Mid(NumCode, i + 1, 1))
                Next

                '掛け数の作成（末尾を2　2つ飛んで2、その後も2つ飛ばしで掛け数入力　残りは1）
                ReDim Preserve num_Byte2(NumCode.ToString.Length - 1)
                ' Toggling Code_Chk2 while walking right to left gives weights 2,1,2,... from the
                ' last digit, so "123" gets 2,1,2.
                For i = NumCode.ToString.Length - 1 To 0 Step -1
                    If Code_Chk2 = 0 Then
                        Code_Chk2 = 1
                        num_Byte2(i) = 2
                    Else
                        Code_Chk2 = 0
                        num_Byte2(i) = 1
                    End If
                Next

                '各項の計算
                ReDim Preserve num_Byte3(NumCode.ToString.Length - 1)
                ReDim Preserve upNum_Byte(NumCode.ToString.Length - 1)
                For i = 0 To NumCode.ToString.Length - 1
                    num_Byte3(i) = num_Byte(i) * num_Byte2(i)
                    '10より大きい場合は各桁を足す
                    If num_Byte3(i) >= 10 Then
                        ' A product is at most 18, so this adds its two digits: 7 × 2 = 14 becomes
                        ' 1 + 4 = 5.
                        upNum_Byte(i) = Int32.Parse(Mid(CStr(num_Byte3(i)), 1, 1)) + Int32.Parse(Mid(CStr(num_Byte3(i)), 2, 1))
                    Else
                        upNum_Byte(i) = num_Byte3(i)
                    End If
                Next

                '計算値の合計量
                For i = 0 To NumCode.ToString.Length - 1
                    Code_Chk1 = Code_Chk1 + upNum_Byte(i)
                Next

                '合計量の1の位を10から引く（合計量10以上は十の位を無視する）
                If Code_Chk1 >= 10 Then
                    If Mid(CStr(Code_Chk1), 2, 1) = 0 Then
                        Return 0
                    Else
                        Return 10 - Int32.Parse(Mid(CStr(Code_Chk1), 2, 1))
                    End If
                Else
                    Return (10 - Code_Chk1) Mod 10
                End If

            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Checks a five-digit era year-month. Short or non-digit input makes a parse throw, and
        ''' the exception is rethrown rather than turned into False. For era 5, the code must be a
        ''' key in Comm_Nengo.CommNengo.Hash_NengoMst, the month must be 1 to 12, and the value must
        ''' be at least 50105. So "50104" and "50213" fail and "50203" passes.
        ''' </summary>
        Public Shared Function IsGYYMM(strGYYMM As String) As Boolean

            Dim bCheck As Boolean = False

            Try
                Dim bGno As Integer = Integer.Parse(strGYYMM.Substring(0, 1))
                Dim bYY As Integer = Integer.Parse(strGYYMM.Substring(1, 2))
                Dim bMM As Integer = Integer.Parse(strGYYMM.Substring(3, 2))
                Dim bGYYMM As Integer = Integer.Parse(strGYYMM.Substring(0, 5))

                '元号設定
                If bGno <> 5 Then
                    ' Eras other than 5 are compared as text against 43104. Anything above it,
                    ' including era codes 6 to 9, is rejected, and the rest goes to
                    ' LanviBex.isValidDateYM.
                    If strGYYMM > "43104" Then
                        Return bCheck
                    Else
                        bCheck = LanviBex.isValidDateYM(strGYYMM)
                    End If
                    Return bCheck
                End If
                If Hash_ExistsChk(Comm_Nengo.CommNengo.Hash_NengoMst, bGno.ToString) Then
                Else
                    Return bCheck
                End If
                ' DateTime.MinValue.Month and MaxValue.Month are 1 and 12, so this is the plain
                ' month range.
                If bMM < DateTime.MinValue.Month OrElse bMM > DateTime.MaxValue.Month Then
                    Return bCheck
                End If
                If bGYYMM < 50105 Then
                    Return bCheck
                End If

            Catch ex As Exception
                Throw
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Applies the IsGYYMM rules to the first five digits and then checks the day, for
        ''' seven-digit input such as "5020229".
        ''' </summary>
        Public Shared Function IsGYYMMDD(strGYYMMDD As String) As Boolean

            Dim bCheck As Boolean = False

            Try
                Dim bGno As Integer = Integer.Parse(strGYYMMDD.Substring(0, 1))
                Dim bYY As Integer = Integer.Parse(strGYYMMDD.Substring(1, 2))
                Dim bMM As Integer = Integer.Parse(strGYYMMDD.Substring(3, 2))
                Dim bDD As Integer = Integer.Parse(strGYYMMDD.Substring(5, 2))
                Dim bGYYMM As Integer = Integer.Parse(strGYYMMDD.Substring(0, 5))

                '元号設定
                If bGno <> 5 Then
                    If strGYYMMDD > "4310430" Then
                        Return bCheck
                    Else
                        bCheck = LanviBex.isValidDateYMD(strGYYMMDD)
                    End If
                    Return bCheck
                End If
                If Hash_ExistsChk(Comm_Nengo.CommNengo.Hash_NengoMst, bGno.ToString) Then
                    '存在する元号の場合正常
                Else
                    Return bCheck
                End If
                If bMM < DateTime.MinValue.Month OrElse bMM > DateTime.MaxValue.Month Then
                    Return bCheck
                End If
                If bGYYMM < 50105 Then
                    Return bCheck
                End If
                ' The month check runs first because DateTime.DaysInMonth throws for a month
                ' outside 1 to 12. The year used is YY + 2018, so "5020230" is checked against
                ' February 2020, which has 29 days, and fails.
                If bDD < DateTime.MinValue.Day OrElse bDD > DateTime.DaysInMonth(bYY + 2018, bMM) Then
                    Return bCheck
                End If

            Catch ex As Exception
                Throw
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Builds the output name, e.g. "50203" and "0001234" give "FESD001_202003_0001234.csv".
        ''' Neither argument is validated here.
        ''' </summary>
        Public Shared Function Get_FileName(ByVal GYYMM As String, ByVal Iryokikan As String) As String

            Dim Str_Yyyymm As String

            Try
                Str_Yyyymm = Get_YYYYMM(GYYMM)

                Return Replace(Replace(CON_FESDFILE, "@1", Str_Yyyymm), "@2", Iryokikan)

            Catch ex As Exception
                Throw
            End Try

        End Function

        ''' <summary>
        ''' Era 5 maps YY to YY + 2018 and appends the month unchanged: "50203" → "202003". Other
        ''' eras go to LanviBex.FromGYYMMToYYYYMM.
        ''' </summary>
        Public Shared Function Get_YYYYMM(ByVal GYYMM As String) As String

            If Mid(GYYMM, 1, 1) = "5" Then
                Return CStr(CInt(Mid(GYYMM, 2, 2)) + 2018) + Mid(GYYMM, 4, 2)
            Else
                Return LanviBex.FromGYYMMToYYYYMM(GYYMM)
            End If

        End Function

        ''' <summary>
        ''' Returns False when an open form's Name equals frmName and True otherwise, so True means
        ''' the form may be opened. The match is on the Name property, not the caption.
        ''' </summary>
        Public Shared Function FormOpen_Chk(ByVal frmName As String) As Boolean

            For Each f As System.Windows.Forms.Form In My.Application.OpenForms
                If frmName = f.Name Then
                    Return False
                End If
            Next

            'フォームが開かれていない場合のみTrueにする
            Return True

        End Function


    End Class
End Module
