''' <summary>
''' Checks the shared helpers on fixed inputs: the check digit of a number, whether era-coded months
''' and dates are valid, claim file names and Western months, and lookups in code tables. Start runs
''' in the constructor, so it runs before every test. The era test removes an entry from the shared
''' era master and puts it back in Finally so that later tests still see it.
''' </summary>
Public Class CommTFRETests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub Check_digit_weights_two_one_from_the_right()
        Assert.Equal(4, CommTFRE.GetChkCode("12345"))
        ' The expected values fit this rule: for 81330011 the first seven digits 8133001, weighted
        ' 2,1,2,… from the right, give 2,0,0,3,6,1,16; summing digits, with 16 counted as 7, makes
        ' 19, and 10 minus its ones digit 9 gives 1, the last digit.
        Assert.Equal(1, CommTFRE.GetChkCode("81330011"))
        Assert.Equal(7, CommTFRE.GetChkCode("06130017"))
        ' 合計の1の位が0ならチェックデジットは0
        Assert.Equal(0, CommTFRE.GetChkCode("190"))
        Assert.ThrowsAny(Of Exception)(Function() CommTFRE.GetChkCode("8a3x0"))
    End Sub

    <Fact>
    Public Sub Era_year_month_branches()
        Assert.True(CommTFRE.IsGYYMM("50202"))
        Assert.False(CommTFRE.IsGYYMM("50213"))
        ' 50104 fails but 50105 passes, and 43104 passes but 43105 fails: a month must fall inside
        ' its era's span, not merely be 01 to 12.
        Assert.False(CommTFRE.IsGYYMM("50104"))
        Assert.True(CommTFRE.IsGYYMM("50105"))
        Assert.True(CommTFRE.IsGYYMM("43104"))
        Assert.False(CommTFRE.IsGYYMM("43105"))
        Assert.False(CommTFRE.IsGYYMM("41313"))
        Assert.False(CommTFRE.IsGYYMM("60101"))
        Assert.ThrowsAny(Of Exception)(Function() CommTFRE.IsGYYMM("502"))

        Dim name As Object = Comm_Nengo.CommNengo.Hash_NengoMst("5")
        Try
            Comm_Nengo.CommNengo.Hash_NengoMst.Remove("5")
            Assert.False(CommTFRE.IsGYYMM("50202"))
            Assert.False(CommTFRE.IsGYYMMDD("5020201"))
        Finally
            Comm_Nengo.CommNengo.Hash_NengoMst("5") = name
        End Try
    End Sub

    <Fact>
    Public Sub Era_date_branches()
        Assert.True(CommTFRE.IsGYYMMDD("5020229"))
        Assert.False(CommTFRE.IsGYYMMDD("5030229"))
        Assert.False(CommTFRE.IsGYYMMDD("5021301"))
        Assert.False(CommTFRE.IsGYYMMDD("5010430"))
        Assert.True(CommTFRE.IsGYYMMDD("4310430"))
        Assert.False(CommTFRE.IsGYYMMDD("4310501"))
        Assert.True(CommTFRE.IsGYYMMDD("3450612"))
        Assert.False(CommTFRE.IsGYYMMDD("3450631"))
        Assert.ThrowsAny(Of Exception)(Function() CommTFRE.IsGYYMMDD("50202"))
    End Sub

    <Fact>
    Public Sub File_name_and_western_month()
        Assert.Equal("FESD001_202003_3312345678.csv", CommTFRE.Get_FileName("50203", "3312345678"))
        Assert.Equal("202003", CommTFRE.Get_YYYYMM("50203"))
        Assert.Equal("201904", CommTFRE.Get_YYYYMM("43104"))
        Assert.Equal("", CommTFRE.Get_YYYYMM(""))
    End Sub

    <Fact>
    Public Sub Missing_key_is_false_or_nothing()
        Assert.False(CommTFRE.Hash_ExistsChk(CommTFRE.Hash_Seibetu, "3"))
        Assert.True(CommTFRE.Hash_ExistsChk(CommTFRE.Hash_Seibetu, "2"))
        Assert.Null(CommTFRE.Get_HashData(CommTFRE.Hash_Seibetu, "3"))
        Assert.Equal("女性", CommTFRE.Get_HashData(CommTFRE.Hash_Seibetu, "2"))
    End Sub
End Class
