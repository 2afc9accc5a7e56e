''' <summary>
''' Each test instance calls Start, so the program's real start-up runs once per process. The test
''' then checks the settings values, the era master created because it was missing, the single
''' insured row, the code tables and messages, and the xlsx and data folders.
''' </summary>
Public Class StartTests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub Start_loads_settings_masters_code_tables_and_messages()
        Assert.Equal("3312345678", CommConf.Conf_IryoNum)
        Assert.Equal("50203", CommConf.Conf_SeikyuYM)
        Assert.Equal("3", CommConf.Conf_Kikan)
        ' 元号マスタは無かったので作られる
        Assert.True(File.Exists(Path.Combine(ExeDir, "mst", "Nengo.csv")))
        Assert.Equal("令和", Comm_Nengo.CommNengo.Select_Hash_NewNengo())
        Assert.Equal(1, CommHihoInfo.Tbl_HihoInfo.Rows.Count)
        Assert.Equal("本人・家族外来", CommTFRE.Hash_Nyugai("2"))
        Assert.Equal("該当データなし", CommTFRE.Hash_MsgMst("E0010"))
        Assert.True(Directory.Exists(Path.Combine(ExeDir, "xlsx")))
        Assert.True(Directory.Exists(Path.Combine(ExeDir, "data")))
    End Sub
End Class
