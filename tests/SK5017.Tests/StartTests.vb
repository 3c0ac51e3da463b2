Imports SK5017

''' <summary>The start: settings, database, header, screen definition and operator.</summary>
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub Start_FillsHeaderAndLaysOutTheFields()
        Dim f As mFrmSK5017 = Ui.Main
        ' Header slots 0 and 1 hold the program title and "WELVOLOR_MATE"; slots 8 and 9 hold the
        ' operator code and name.
        Assert.Equal("品番在庫問合せ", Ui.Run(Function() f.CntHP.mcntHP_NAME(0)))
        Assert.Equal("WELVOLOR_MATE", Ui.Run(Function() f.CntHP.mcntHP_NAME(1)))
        Assert.Equal("1", Ui.Run(Function() f.CntHP.mcntHP_NAME(8)))
        Assert.Equal("山田太郎", Ui.Run(Function() f.CntHP.mcntHP_NAME(9)))
        Assert.Equal("店舗コード*:", Ui.Run(Function() f.lbl店舗.Text))
        Assert.True(Ui.Run(Function() f.lbl店舗名群.Visible))
        ' The week period button is the one checked at start.
        Assert.True(Ui.Run(Function() f.rbn1_2.Checked))
        ' After start, the screen definition file exists in the INI folder beside the test
        ' binaries.
        Assert.True(IO.File.Exists(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "SK5017_品番在庫問合せ.xml")))
        Assert.Equal("表示", Ui.Run(Function() f.CntFP.mcntFPstrB_NAME(12)))
    End Sub

    <Fact>
    Public Sub OperatorMissingFromTheMaster_ShowsOperatorNotRegistered()
        ' The child program starts with operator "99" in the settings file, and its header then
        ' shows that code with 担当者未登録.
        Assert.Equal("99|担当者未登録", ChildProcess.RunScenario(AddressOf HeaderOperator,
            Sub(dir) ChildProcess.SetXmlField(dir, "INI/初期設定.xml", "Xml担当者", 0, "99")))
    End Sub

    Public Shared Function HeaderOperator() As String
        Dim f As mFrmSK5017 = Ui.Main
        Return Ui.Run(Function() f.CntHP.mcntHP_NAME(8) & "|" & f.CntHP.mcntHP_NAME(9))
    End Function

    <Fact>
    Public Sub MissingSettingsFile_EndsTheProgramWithItsMessage()
        ' RunWithout starts the program without the settings file and returns what it writes,
        ' which must include the start-failure message.
        Dim output As String = ChildProcess.RunWithout("INI/初期設定.xml")
        Assert.Contains("プログラム開始できませんでした", output)
    End Sub
End Class
