Imports SK5017

''' <summary>The per-colour and per-SKU sales and stock screens that F12 opens.</summary>
<Collection("program")>
Public Class ResultScreenTests

    ''' <summary>Store code → the row's values of the named columns, "/"-joined.</summary>
    Friend Shared Function Figures(ByVal t As DataTable, ByVal ParamArray columns As String()) As Dictionary(Of Integer, String)
        ' Column 0 becomes the key, and each named column is formatted with no decimals, for
        ' example "3/35"; ToDictionary throws if a store code repeats.
        Return t.Rows.Cast(Of DataRow)().ToDictionary(Function(r) CInt(r(0)), Function(r) String.Join("/", columns.Select(Function(c) CDec(r(c)).ToString("0"))))
    End Function

    Private Shared Sub CloseScreen(ByVal f As Form)
        ' F1 closes a result screen, and WaitClosed lets the main screen settle before the next
        ' step.
        Ui.Press(f, Keys.F1)
        Ui.WaitClosed(f)
    End Sub

    <Fact>
    Public Sub ColourScreen_ShowsWeekSalesAndStockOfTheChosenGroups_AndF12ShowsTheSameAgain()
        Screens.ChooseGroups(1)
        Dim f = Screens.Show(Of Frm店別色別売上在庫数)("10", "A100")
        Dim cols = {"売0001", "在0001", "売0002", "在0002"}
        ' Rows waits until the grid has data and no summary-detail form is visible, then returns a
        ' copy.
        Dim first = Figures(Screens.Rows(f.mrs表3明細), cols)
        ' Store 21 (group 2) is not listed; its sales are not in TTL either.
        Assert.Equal({0, 1, 11, 12}, first.Keys.ToArray())
        ' Row 0 totals the listed stores: for store 1, then 11, then 12, sales 0+3+0=3, stock
        ' 30+5+0=35, 0+1+3=4 and 20+0+4=24.
        Assert.Equal("3/35/4/24", first(0))
        Assert.Equal("0/30/0/20", first(1))
        Assert.Equal("3/5/1/0", first(11))
        Assert.Equal("0/0/3/4", first(12))
        Ui.Press(f, Keys.F12)
        ' The dictionaries compare equal only when the same stores show the same figures after the
        ' second F12.
        Assert.Equal(first, Figures(Screens.Rows(f.mrs表3明細), cols))
        CloseScreen(f)
    End Sub

    <Fact>
    Public Sub PeriodButtons_SumTheDayTheWeekOrTheMonth()
        Screens.ChooseGroups(1)
        Dim sales As New List(Of String)
        ' The day, week and month buttons are tried in turn; b is a per-pass copy for the lambda.
        For Each button In {Ui.Main.rbn1_1, Ui.Main.rbn1_2, Ui.Main.rbn1_3}
            Dim b = button
            Ui.Run(Sub() b.Checked = True)
            Dim f = Screens.Show(Of Frm店別色別売上在庫数)("10", "A100")
            sales.Add(Figures(Screens.Rows(f.mrs表3明細), "売0001", "売0002")(12))
            CloseScreen(f)
        Next
        ' Store 12 sold 3 today and 4 on a day of this month outside this week; store 11's sale
        ' of 40 days ago is in none of them.
        Assert.Equal({"0/3", "0/3", "0/7"}, sales.ToArray())
        ' The week button is checked again, as it was at start, for the tests that follow.
        Ui.Run(Sub() Ui.Main.rbn1_2.Checked = True)
    End Sub

    <Fact>
    Public Sub SkuScreen_ShowsSalesAndStockPerColourAndSize()
        Screens.ChooseGroups(1)
        Dim f = Screens.Show(Of Frm店別SKU別売上在庫数)("10", "B200")
        Dim t = Screens.Rows(f.mrs表7明細)
        Dim figures = ResultScreenTests.Figures(t, "売00010001", "在00010001", "売00010002", "在00010002", "売00020001", "在00020001")
        Assert.Equal("1/12/5/8/2/3", figures(0))
        Assert.Equal("1/2/0/0/0/0", figures(11))
        Assert.Equal("0/0/5/0/2/3", figures(12))
        ' The header caption of the first SKU column is the size "S".
        Assert.Equal("S", Ui.Run(Function() f.mrs表7明細.Template.ColumnHeaders(0, 1).Caption))
        CloseScreen(f)
    End Sub

    <Fact>
    Public Sub SalesBeforeTheSalesStartDate_AreNotCounted()
        ' E500 and F600 start selling after today; stores 11 and 12 sold them today.
        Screens.ChooseGroups(1)
        Dim f = Screens.Show(Of Frm店別色別売上在庫数)("20", "E500")
        Dim t = Figures(Screens.Rows(f.mrs表3明細), "売0001", "在0001")
        ' Store 11's sale today is not counted, so both its row and the total show 0 sold and 1 in
        ' stock.
        Assert.Equal({"0/1", "0/1"}, {t(0), t(11)})
        CloseScreen(f)
        Dim s = Screens.Show(Of Frm店別SKU別売上在庫数)("20", "F600")
        t = Figures(Screens.Rows(s.mrs表7明細), "売00010001", "在00010001")
        Assert.Equal({"0/1", "0/1"}, {t(0), t(12)})
        CloseScreen(s)
    End Sub

    <Fact>
    Public Sub PartWithNeitherStockNorSales_ShowsNoDataAndCloses()
        Screens.ChooseGroups(1)
        Dim m = Ui.Main
        Ui.Type(m.txtブランドFrom, "20")
        Ui.Press(m, Keys.Enter)
        Ui.Type(m.txt品番From, "C300")
        Ui.Press(m, Keys.Enter)
        ' F12 is queued because the no-data message box is modal; AnswerMessage reads it and
        ' presses OK.
        Ui.Press(m, Keys.F12, False)
        Assert.Equal("該当するデータがありません。", Ui.AnswerMessage())
        Ui.Wait()
        ' Once the message is answered, no colour screen stays visible.
        Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of Frm店別色別売上在庫数)().Any(Function(x) x.Visible)))
    End Sub
End Class
