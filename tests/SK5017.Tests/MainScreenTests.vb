Imports System.Reflection
Imports SK5017

''' <summary>The main screen: entry and lookups, F-key checks, end and settings screen.</summary>
<Collection("program")>
Public Class MainScreenTests

    ''' <summary>
    ''' The path inside the program folder of the screen definition that the child-process scenarios
    ''' edit in their copy.
    ''' </summary>
    Public Const Definition As String = "INI/SK5017_品番在庫問合せ.xml"

    ''' <summary>
    ''' F3 中止 with the mouse, as a user leaves the screen: the pointer on F3 first makes the box
    ''' being left skip its check (cntFkey_Mouse), then the click resets the screen.
    ''' </summary>
    Public Shared Sub Abort()
        ' OnMouseEnter and OnMouseLeave are protected members of Control, so they are invoked
        ' through reflection on the UI thread. Enter has to come before the click for the box
        ' being left to skip its check.
        Dim f As mFrmSK5017 = Ui.Main
        Dim b As Button = Ui.Run(Function() f.CntFP.Controls.OfType(Of Button)().First(Function(x) x.Text.StartsWith("F3")))
        Dim mouse = Sub(name As String) Ui.Run(Sub() GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, New Object() {EventArgs.Empty}))
        mouse("OnMouseEnter")
        Screens.Click(b)
        mouse("OnMouseLeave")
    End Sub

    ''' <summary>
    ''' Reads every control on the UI thread in one call; the results follow the order of the
    ''' arguments.
    ''' </summary>
    Public Shared Function Texts(ByVal ParamArray controls As Control()) As String()
        Return Ui.Run(Function() controls.Select(Function(c) c.Text).ToArray())
    End Function

    Public Shared Function Enabled(ByVal ParamArray controls As Control()) As Boolean()
        Return Ui.Run(Function() controls.Select(Function(c) c.Enabled).ToArray())
    End Function

    Private Shared Function Focused() As Control
        Return Ui.Run(Function() Ui.Main.ActiveControl)
    End Function

    <Fact>
    Public Sub ProductCodeAndEnter_FillsBrandPartSeasonItemAndLocksThem_F3ResetsTheScreen()
        Dim f As mFrmSK5017 = Ui.Main
        Ui.Type(f.txt商品From, "4900000000103")
        Ui.Press(f, Keys.Enter)
        Assert.Equal({"パンツ白S", "10", "ブランドA", "B200", "スリムパンツ", "2", "夏", "200", "パンツ"},
                     Texts(f.lbl商品From, f.txtブランドFrom, f.lblブランドFrom, f.txt品番From, f.lbl品番From, f.txt季節From, f.lbl季節From, f.txtアイテムFrom, f.lblアイテムFrom))
        ' After a product lookup only the product box stays open to entry; brand, part, season and
        ' item are locked until F3.
        Assert.Equal({True, False, False, False, False}, Enabled(f.txt商品From, f.txtブランドFrom, f.txt品番From, f.txt季節From, f.txtアイテムFrom))

        Abort()
        ' F3 resets the number boxes to "0" and the name labels and the part box to "".
        Assert.Equal({"0", "", "0", "", "", "", "0", ""},
                     Texts(f.txt商品From, f.lbl商品From, f.txtブランドFrom, f.lblブランドFrom, f.txt品番From, f.lbl品番From, f.txt季節From, f.lbl季節From))
        Assert.Equal({True, True, True, True}, Enabled(f.txtブランドFrom, f.txt品番From, f.txt季節From, f.txtアイテムFrom))
    End Sub

    <Fact>
    Public Sub UnknownProductOrBrand_KeepsTheFocusInItsBox()
        Dim f As mFrmSK5017 = Ui.Main
        ' The product box takes digits only, 13 at most.
        Ui.Type(f.txt商品From, "A4900000000999B99")
        Assert.Equal("4900000000999", Texts(f.txt商品From)(0))
        Ui.Press(f, Keys.Enter)
        Assert.Same(f.txt商品From, Focused())
        Assert.Equal({"", "0", ""}, Texts(f.lbl商品From, f.txtブランドFrom, f.lblブランドFrom))
        Assert.True(Enabled(f.txtブランドFrom)(0))

        ' No product: on to the brand box, where an unknown brand stays.
        Ui.Type(f.txt商品From, "0")
        Ui.Press(f, Keys.Enter)
        Assert.Same(f.txtブランドFrom, Focused())
        Ui.Type(f.txtブランドFrom, "99")
        Ui.Press(f, Keys.Enter)
        Assert.Same(f.txtブランドFrom, Focused())
        Assert.Equal("", Texts(f.lblブランドFrom)(0))
        Abort()
    End Sub

    <Fact>
    Public Sub BrandAndPartNumberAndEnter_FillSeasonAndItem_UnknownPartStaysInItsBox()
        Dim f As mFrmSK5017 = Ui.Main
        Ui.Type(f.txtブランドFrom, "10")
        Ui.Press(f, Keys.Enter)
        Assert.Equal("ブランドA", Texts(f.lblブランドFrom)(0))
        Assert.Same(f.txt品番From, Focused())

        Ui.Type(f.txt品番From, "Z999")
        Ui.Press(f, Keys.Enter)
        Assert.Same(f.txt品番From, Focused())
        Assert.Equal({"", "0", ""}, Texts(f.lbl品番From, f.txt季節From, f.lbl季節From))
        Assert.True(Enabled(f.txt季節From)(0))

        Ui.Type(f.txt品番From, "A100")
        Ui.Press(f, Keys.Enter)
        Assert.Equal({"ベーシックシャツ", "1", "春", "100", "シャツ"}, Texts(f.lbl品番From, f.txt季節From, f.lbl季節From, f.txtアイテムFrom, f.lblアイテムFrom))
        Assert.Equal({True, True, False, False}, Enabled(f.txtブランドFrom, f.txt品番From, f.txt季節From, f.txtアイテムFrom))
        Abort()
    End Sub

    <Fact>
    Public Sub ProductCodeOverItsMaximum_MakesTheNextBoxSkipItsCheck()
        ' A definition that lets the product box take 15 digits (its maximum is 14 nines).
        Dim result As String = ChildProcess.RunScenario(AddressOf BadProductCode,
            Sub(dir) ChildProcess.SetXmlField(dir, Definition, "Xml商品", 15, "0000000000"))
        ' "True|" means the product box is flagged in error and the brand label stays empty: brand
        ' 10 was not looked up when the focus left its box.
        Assert.Equal("True|", result)
    End Sub

    Public Shared Function BadProductCode() As String
        Dim f As mFrmSK5017 = Ui.Main
        Ui.Type(f.txt商品From, "123456789012345")
        Ui.Type(f.txtブランドFrom, "10")     ' a click into the brand box leaves the product box
        Ui.Type(f.txt品番From, "A100")       ' and one into the part box leaves the brand box unchecked
        ' Lets the queued focus events finish before the flags are read.
        Ui.Wait()
        Return Ui.Run(Function() f.txt商品From.NnsErrValue & "|" & f.lblブランドFrom.Text)
    End Function

    <Fact>
    Public Sub F12_WithoutStoreGroup_ShowsMessage103_BeforeCheckingBrandAndPart()
        ' The same message comes both with the boxes empty and with a valid brand and part, so the
        ' store check runs before the brand and part checks.
        Assert.Equal("店舗を指定してください。|店舗を指定してください。", ChildProcess.RunScenario(AddressOf F12WithoutStoreGroup))
    End Sub

    Public Shared Function F12WithoutStoreGroup() As String
        Dim f As mFrmSK5017 = Ui.Main
        Ui.Press(f, Keys.F12)
        Dim first As String = Ui.Run(Function() f.CntFP.mcntFPstrMsg)
        Ui.Type(f.txtブランドFrom, "10")
        Ui.Press(f, Keys.Enter)
        Ui.Type(f.txt品番From, "A100")
        Ui.Press(f, Keys.Enter)
        Ui.Press(f, Keys.F12)
        Return first & "|" & Ui.Run(Function() f.CntFP.mcntFPstrMsg)
    End Function

    <Fact>
    Public Sub F12_OpensThePerColourScreenForASizelessPart_AndThePerSkuScreenForASizedProduct()
        Dim f As mFrmSK5017 = Ui.Main
        Screens.ChooseGroups(2)
        Dim colour = Screens.Show(Of Frm店別色別売上在庫数)("10", "A100")
        Screens.Rows(colour.mrs表3明細)
        Ui.Press(colour, Keys.F1)
        Ui.WaitClosed(colour)
        ' Closing the result screen also clears the brand and part boxes it was opened with.
        Assert.Equal({"0", ""}, Texts(f.txtブランドFrom, f.txt品番From))

        Ui.Type(f.txt商品From, "4900000000103")
        Ui.Press(f, Keys.Enter)
        ' Product 4900000000103 is a sized product, so F12 opens the per-SKU screen and not the
        ' per-colour one.
        Ui.Press(f, Keys.F12, False)
        Dim sku = Ui.WaitForm(Of Frm店別SKU別売上在庫数)(60)
        Screens.Rows(sku.mrs表7明細)
        Ui.Press(sku, Keys.F1)
        Ui.WaitClosed(sku)
        Abort()
    End Sub

    <Fact>
    Public Sub F12_LooksThePartUpInTheChosenStores_AndStopsWhenNoneHasIt()
        Dim f As mFrmSK5017 = Ui.Main
        ' D400 is a product of store 21 (group 2) alone, with sizes.
        Screens.ChooseGroups(2)
        Dim sku = Screens.Show(Of Frm店別SKU別売上在庫数)("20", "D400")
        ' Store 21 holds 2 of colour 1, size 1.
        Assert.Equal("2", ResultScreenTests.Figures(Screens.Rows(sku.mrs表7明細), "在00010001")(21))
        Ui.Press(sku, Keys.F1)
        Ui.WaitClosed(sku)

        ' Group 1 leaves out store 21, so F12 finds no data, shows the message and opens no other
        ' screen.
        Screens.ChooseGroups(1)
        Ui.Type(f.txtブランドFrom, "20")
        Ui.Press(f, Keys.Enter)
        Ui.Type(f.txt品番From, "D400")
        Ui.Press(f, Keys.Enter)
        Ui.Press(f, Keys.F12, False)
        Ui.Wait()
        Assert.Equal("該当するデータがありません。", Ui.Run(Function() f.CntFP.mcntFPstrMsg))
        Assert.Equal({"mFrmSK5017"}, Ui.Run(Function() Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).Select(Function(x) x.Name).ToArray()))
        Abort()
    End Sub

    <Fact>
    Public Sub StoreRangeLaidOutAfterItsList_AnEmptyBrandFromPassesTheBrandRangeCheck()
        ' The expected result is the store label laid out to the right of its list, brand 20 shown
        ' as ブランドB, and no window other than the main screen left visible.
        Assert.Equal("True|ブランドB|mFrmSK5017", ChildProcess.RunScenario(AddressOf Ranges,
            Sub(dir)
                ChildProcess.SetXmlField(dir, Definition, "Xml店舗", 2, "0001")
                ChildProcess.SetXmlField(dir, Definition, "Xml店舗", 12, "000000001")
                ChildProcess.SetXmlField(dir, Definition, "Xmlブランド", 12, "000000001")
            End Sub))
    End Sub

    Public Shared Function Ranges() As String
        Dim f As mFrmSK5017 = Ui.Main
        Dim apart As Boolean = Ui.Run(Function() f.lbl店舗から.Left > f.cbo店舗From.Right)
        ' Leaves brand From empty before brand To is entered, so the range check runs with an
        ' empty lower bound.
        Ui.Type(f.txtブランドFrom, "")
        Ui.Press(f, Keys.Enter)
        Ui.Type(f.txtブランドTo, "20")
        Ui.Press(f, Keys.Enter)
        Return apart & "|" & Ui.Run(Function() f.lblブランドTo.Text) & "|" &
            String.Join(",", Ui.Run(Function() Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).Select(Function(x) x.Name).ToArray()))
    End Function

    <Fact>
    Public Sub F1_EndsTheProgram_WritingOperatorAndLevelBackToTheSettings()
        ' Started with operator 2 (level 1 in TANTO; the settings say 0).
        Dim result As String = ChildProcess.RunScenario(AddressOf EndWithF1,
            Sub(dir) ChildProcess.SetXmlField(dir, "INI/初期設定.xml", "Xml担当者", 0, "2"))
        ' The output starts with the name read before F1, followed by the settings file the
        ' program wrote when it ended.
        Assert.StartsWith("佐藤花子", result)
        Assert.Contains("<Xml担当者>2</Xml担当者>", result)
        Assert.Contains("<Xml担当Level>1</Xml担当Level>", result)
    End Sub

    Public Shared Function EndWithF1() As String
        Dim f As mFrmSK5017 = Ui.Main
        ' Read before F1, because the form is disposed once the program ends.
        Dim name As String = Ui.Run(Function() f.CntHP.mcntHP_NAME(9))
        Ui.Press(f, Keys.F1, False)
        Dim until As Date = Now.AddSeconds(20)
        ' Polls for up to 20 seconds until the form is disposed, so the settings file is only read
        ' after the program has written it.
        While Not f.IsDisposed AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        Return name & vbLf & IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml"), Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub ShiftF5_OpensSettings_AWrongPasswordClosesIt_TheSupervisorPasswordKeepsItOpenUntilF1()
        Dim settings As Form = OpenSettings("1234")
        ' A wrong password shows this message and then closes the settings screen as well.
        Assert.Equal("パスワードが違います。処理を終了します。", Ui.AnswerMessage())
        Ui.WaitClosed(settings)

        settings = OpenSettings("9999")
        ' The wait gives a delayed close time to happen before the screen is checked as still
        ' open.
        Threading.Thread.Sleep(500)
        Ui.Wait()
        Assert.True(Ui.Run(Function() settings.Visible))
        Ui.Press(settings, Keys.F1)
        Ui.WaitClosed(settings)
    End Sub

    Private Shared Function OpenSettings(ByVal password As String) As Form
        ' The settings screen and then its password dialog are both waited for, and the settings
        ' screen is returned so that its closing can be checked.
        Ui.Press(Ui.Main, Keys.F5 Or Keys.Shift, False)
        Dim settings As Form = Ui.WaitForm(Of FrmSK5017_設定)()
        Dim p = Ui.WaitForm(Of cls共通.mFrmPassWord)()
        Ui.Type(p.txtPassWord, password)
        Ui.Press(p, Keys.Enter, False)
        Return settings
    End Function
End Class
