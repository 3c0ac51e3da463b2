Imports SK5017

''' <summary>Head-office stock follow (allocation), transfers between stores and their records.</summary>
<Collection("program")>
Public Class AllocationTests

    ''' <summary>
    ''' Chooses the store groups, then opens the per-SKU result screen for part B200 and the
    ''' per-colour screen for any other part. It waits for that screen's rows, presses key on it and
    ''' waits up to 60 for the screen of type T that the key opens.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal key As Keys, ByVal part As String, Optional ByVal brand As String = "10", Optional ByVal group As Integer = 1) As T
        Screens.ChooseGroups(group)
        Dim f As Form
        If part <> "B200" Then
            f = Screens.Show(Of Frm店別色別売上在庫数)(brand, part)
            Screens.Rows(CType(f, Frm店別色別売上在庫数).mrs表3明細)
        Else
            f = Screens.Show(Of Frm店別SKU別売上在庫数)(brand, part)
            Screens.Rows(CType(f, Frm店別SKU別売上在庫数).mrs表7明細)
        End If
        Ui.Press(f, key, False)
        Return Ui.WaitForm(Of T)(60)
    End Function

    ''' <summary>Closes the screen and the result screen under it.</summary>
    Private Shared Sub CloseAll(ByVal f As Form)
        ' The follow or transfer screen goes first and the result screen under it second, because
        ' the result screen is only looked up after the screen above it has closed.
        For Each s In {f, Ui.WaitForm(Function(x) TypeOf x Is Frm店別色別売上在庫数 OrElse TypeOf x Is Frm店別SKU別売上在庫数)}
            Ui.Press(s, Keys.F1)
            Ui.WaitClosed(s)
        Next
    End Sub

    ''' <summary>
    ''' Lists the BUNPAI rows of one BFLAG from fromDenp on, in DENP order. Each row is its fields
    ''' joined by "/" and rows are joined by spaces, so a row DENP 100, store 1, store 11, colour 1,
    ''' JAN 4900000000011, quantity 5 reads "100/1/11/1/4900000000011/5", and no rows give "". Kind
    ''' 3 is what the follow screens write and 4 what the transfer screens write.
    ''' </summary>
    Private Shared Function Allocations(ByVal fromDenp As Integer, Optional ByVal kind As Integer = 3) As String
        Return String.Join(" ", Db.Table("SELECT DENP, TENPO, OUTTENPO, COLONO, JAN, KOSU FROM BUNPAI WHERE BFLAG = " & kind & " AND DENP >= " & fromDenp & " ORDER BY DENP").Rows.Cast(Of DataRow)().
                           Select(Function(r) String.Join("/", r.ItemArray)))
    End Function

    ''' <summary>Opens the A100 follow screen and enters 5 of colour 1 for store 11 and 2 of colour 2 for store 12.</summary>
    Private Shared Function FollowWithTwoQuantities() As Frm本部在庫ﾌｫﾛｰ表
        Dim f = Open(Of Frm本部在庫ﾌｫﾛｰ表)(Keys.F10, "A100")
        Screens.Rows(f.mrs表4明細)
        Grids.EditCell(f.mrs表4明細, 2, 2, "5")
        Grids.EditCell(f.mrs表4明細, 3, 5, "2")
        Return f
    End Function

    ''' <summary>Sets, in the transfer dialog of store 1's colour 1, the quantities moved to stores 11 and 12.</summary>
    Private Shared Sub SetTransfers(ByVal grid As DataGridView, ByVal to11 As String, ByVal to12 As String)
        Grids.ClickCell(grid, 1, 2, False)
        Dim d = Ui.WaitForm(Of Frm移動先設定)()
        Grids.EditCell(d.dgv移動先店舗, 0, 2, to11)
        Grids.EditCell(d.dgv移動先店舗, 1, 2, to12)
        Ui.Press(d, Keys.F12)
        Ui.WaitClosed(d)
    End Sub

    ''' <summary>Presses F12 and confirms it while the database refuses records with a quantity of 5.</summary>
    Private Shared Sub F12RefusingQuantity5(ByVal f As Form)
        ' NOT VALID lets PostgreSQL add the check without testing rows already in BUNPAI, so only
        ' new writes of quantity 5 fail. The Finally drops it even when the press or the answer
        ' throws, so later tests write freely.
        Db.Table("ALTER TABLE BUNPAI ADD CONSTRAINT TEST_KOSU CHECK (KOSU <> 5) NOT VALID")
        Try
            Ui.Press(f, Keys.F12, False)
            Ui.AnswerMessage(DialogResult.Yes)
        Finally
            Db.Table("ALTER TABLE BUNPAI DROP CONSTRAINT TEST_KOSU")
        End Try
    End Sub

    <Fact>
    Public Sub Follow_RefusesMoreThanHeadOfficeStock_ShowsFreeStock_F3Clears()
        Dim f = Open(Of Frm本部在庫ﾌｫﾛｰ表)(Keys.F10, "A100")
        Dim grid = f.mrs表4明細
        Screens.Rows(grid)
        ' 31 is more than the 30 of colour 1 that store 1 holds (the transfer test's before
        ' figure), so the entry is refused and store 11's figure stays 0.
        Grids.EditCell(grid, 2, 2, "31", False)
        Assert.Equal("本部在庫数オーバー", Ui.AnswerMessage())
        Assert.Equal("0", ResultScreenTests.Figures(Screens.Rows(grid), "Ｆ0001")(11))
        Grids.EditCell(grid, 2, 2, "5")
        Dim t = ResultScreenTests.Figures(Screens.Rows(grid), "Ｆ0001")
        Assert.Equal({"25", "5", "5", "0"}, {t(0), t(1), t(11), t(12)})
        Ui.Press(f, Keys.F3)
        Assert.Equal("0", ResultScreenTests.Figures(Screens.Rows(grid), "Ｆ0001")(11))
        CloseAll(f)
    End Sub

    <Fact>
    Public Sub Follow_WithoutHeadOfficeInTheChosenGroups_OpensAndRefusesEveryQuantity()
        ' Group 2 does not take in the head office, so even a quantity of 1 is over its stock on
        ' both the colour and the SKU follow screens.
        Dim f = Open(Of Frm本部在庫ﾌｫﾛｰ表)(Keys.F10, "A100", group:=2)
        Screens.Rows(f.mrs表4明細)
        Grids.EditCell(f.mrs表4明細, 1, 2, "1", False)
        Assert.Equal("本部在庫数オーバー", Ui.AnswerMessage())
        CloseAll(f)
        Dim s = Open(Of Frm本部SKU在庫ﾌｫﾛｰ表)(Keys.F10, "B200", group:=2)
        Screens.Rows(s.mrs表8明細)
        Grids.EditCell(s.mrs表8明細, 1, 2, "1", False)
        Assert.Equal("本部在庫数オーバー", Ui.AnswerMessage())
        CloseAll(s)
    End Sub

    <Fact>
    Public Sub FollowAndTransfer_SumTheStockOfAColoursSizes()
        ' G700 colour 1: head office holds 5 one-size and 3 in M, store 11 holds 2 and 1.
        Dim f = Open(Of Frm本部在庫ﾌｫﾛｰ表)(Keys.F10, "G700", "20")
        ' 8 is head office's 5 one-size plus 3 in M, and 3 is store 11's 2 plus 1.
        Dim t = ResultScreenTests.Figures(Screens.Rows(f.mrs表4明細), "在0001")
        Assert.Equal({"8", "3"}, {t(1), t(11)})
        CloseAll(f)
        Dim g = Open(Of Frm店間移動表)(Keys.F11, "G700", "20")
        t = ResultScreenTests.Figures(Screens.Rows(g.mrs表5明細), "前0001", "後0001")
        ' With nothing moved, each store's before and after figures are equal: 8/8 and 3/3.
        Assert.Equal({"8/8", "3/3"}, {t(1), t(11)})
        CloseAll(g)
    End Sub

    <Fact>
    Public Sub Follow_F12WritesAllocations_ThenChangesAndDeletesThem()
        ' SYSTM.IDBAN is the next record number. The two records below take serial and serial + 1,
        ' and the counter is left at serial + 2.
        Dim serial As Integer = Db.Scalar("SELECT IDBAN FROM SYSTM WHERE KAISYA = 1")
        Dim f = FollowWithTwoQuantities()
        Dim grid = f.mrs表4明細
        Ui.Press(f, Keys.F12, False)
        Ui.AnswerMessage(DialogResult.Yes)
        Assert.Equal("更新が完了しました。2件", Ui.Run(Function() f.CntFP.mcntFPstrMsg))
        Assert.Equal(serial & "/1/11/1/4900000000011/5 " & serial + 1 & "/1/12/2/4900000000028/2", Allocations(serial))
        Assert.Equal(serial + 2, Db.Scalar("SELECT IDBAN FROM SYSTM WHERE KAISYA = 1"))

        ' Changing 5 to 3 rewrites store 11's record under its old number, and 0 deletes store
        ' 12's record, so IDBAN stays at serial + 2.
        Grids.EditCell(grid, 2, 2, "3")
        Grids.EditCell(grid, 3, 5, "0")
        Ui.Press(f, Keys.F12, False)
        Ui.AnswerMessage(DialogResult.Yes)
        Assert.Equal(serial & "/1/11/1/4900000000011/3", Allocations(serial))
        Assert.Equal(serial + 2, Db.Scalar("SELECT IDBAN FROM SYSTM WHERE KAISYA = 1"))
        CloseAll(f)
    End Sub

    <Fact>
    Public Sub Follow_AFailedWriteStopsF12_AndShowsTheFailure()
        Dim serial As Integer = Db.Scalar("SELECT IDBAN FROM SYSTM WHERE KAISYA = 1")
        Dim f = FollowWithTwoQuantities()
        F12RefusingQuantity5(f)
        ' Colour 1's record failed; colour 2's is not written after it.
        Assert.Equal("更新に失敗しました。", Ui.Run(Function() f.CntFP.mcntFPstrMsg))
        ' "" means no kind-3 record was written from serial on: neither the refused quantity 5 nor
        ' the 2 that comes after it.
        Assert.Equal("", Allocations(serial))
        CloseAll(f)
    End Sub

    <Fact>
    Public Sub Transfer_AFailedWriteKeepsTheCancelledTransfers_TheNextF12DeletesTheirRecords()
        Dim serial As Integer = Db.Scalar("SELECT IDBAN FROM SYSTM WHERE KAISYA = 1")
        Dim f = Open(Of Frm店間移動表)(Keys.F11, "A100")
        Dim grid = f.mrs表5明細
        Screens.Rows(grid)
        ' The first F12 writes 3 to store 11 and 2 to store 12. The change to 5 and 0 then fails
        ' at store 11, and the second F12 writes 5 and deletes store 12's record, leaving one
        ' record.
        SetTransfers(grid, "3", "2")
        Ui.Press(f, Keys.F12, False)
        Ui.AnswerMessage(DialogResult.Yes)
        SetTransfers(grid, "5", "0")
        F12RefusingQuantity5(f)     ' store 11's change fails before store 12's cancel
        Ui.Press(f, Keys.F12, False)
        Ui.AnswerMessage(DialogResult.Yes)
        Assert.Equal(serial & "/1/11/1/4900000000011/5", Allocations(serial, 4))
        CloseAll(f)
    End Sub

    <Fact>
    Public Sub Transfer_DialogMovesStock_RefusesOverStock_EditMovesTheChange_F12WritesRecords()
        Dim serial As Integer = Db.Scalar("SELECT IDBAN FROM SYSTM WHERE KAISYA = 1")
        Dim f = Open(Of Frm店間移動表)(Keys.F11, "A100")
        Dim grid = f.mrs表5明細
        ' Store 11 sold colour 2 but has none in stock: no stock before the move, so no source.
        Assert.Equal("1/0", ResultScreenTests.Figures(Screens.Rows(grid), "売0002", "前0002")(11))
        ' With no stock before the move, clicking the cell in colour 2's row opens no transfer
        ' dialog.
        Grids.ClickCell(grid, 2, 7)
        Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of Frm移動先設定)().Any(Function(x) x.Visible)))

        ' The second pass's 3 replaces the first pass's 5 rather than adding to it, so store 1
        ' moves out 3 in all.
        For Each quantity In {"5", "3"}
            Grids.ClickCell(grid, 1, 2, False)
            Dim d = Ui.WaitForm(Of Frm移動先設定)()
            Assert.Equal({"11", "12"}, Ui.Run(Function() d.dgv移動先店舗.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value.ToString()).ToArray()))
            Grids.EditCell(d.dgv移動先店舗, 0, 2, "31", False)
            Assert.Equal("在庫数オーバー", Ui.AnswerMessage())
            Grids.EditCell(d.dgv移動先店舗, 0, 2, quantity)
            Ui.Press(d, Keys.F12)
            Ui.WaitClosed(d)
        Next
        ' Each figure reads before/out/in/after. Store 1 goes 30 − 3 = 27 and store 11 goes 5 + 3
        ' = 8, while TTL keeps 35 because the stores' moves cancel out.
        Dim t = ResultScreenTests.Figures(Screens.Rows(grid), "前0001", "出0001", "入0001", "後0001")
        Assert.Equal("35/3/3/35", t(0))
        Assert.Equal("30/3/0/27", t(1))
        Assert.Equal("5/0/3/8", t(11))

        Ui.Press(f, Keys.F12, False)
        Ui.AnswerMessage(DialogResult.Yes)
        ' Only the final quantity of 3 is recorded, as a kind-4 transfer record.
        Assert.Equal(serial & "/1/11/1/4900000000011/3", Allocations(serial, 4))
        CloseAll(f)
    End Sub

    <Fact>
    Public Sub SkuFollowAndTransfer_ShowStockNotSales_WriteRecordsPerSize_F11OnFollowStartsSlipPrint()
        Dim log As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SK5009.log")
        ' Removing an old log means the Contains below proves this run's F11 started SK5009.
        If IO.File.Exists(log) Then IO.File.Delete(log)
        Dim f = Open(Of Frm本部SKU在庫ﾌｫﾛｰ表)(Keys.F10, "B200")
        ' Store 12 sold 5 of white M and has none: its stock stays 0, TTL stock is the stock rows'.
        Dim t = ResultScreenTests.Figures(Screens.Rows(f.mrs表8明細), "売00010002", "在00010002")
        Assert.Equal("5/0", t(12))
        ' TTL reads sold 5, stock 8: store 12's sale counts in TTL sales, but its stock adds 0 to
        ' TTL stock.
        Assert.Equal("5/8", t(0))
        Ui.Press(f, Keys.F11)
        Assert.Contains("SK5009", IO.File.ReadAllText(log))
        Dim serial As Integer = Db.Scalar("SELECT IDBAN FROM SYSTM WHERE KAISYA = 1")
        Grids.EditCell(f.mrs表8明細, 2, 2, "2")
        Ui.Press(f, Keys.F12, False)
        Ui.AnswerMessage(DialogResult.Yes)
        ' Records on the SKU screen carry the size's JAN, here 4900000000103.
        Assert.Equal(serial & "/1/11/1/4900000000103/2", Allocations(serial))
        Ui.Press(f, Keys.F1)
        Ui.WaitClosed(f)

        Dim s = Ui.WaitForm(Of Frm店別SKU別売上在庫数)()
        Ui.Press(s, Keys.F11, False)
        Dim g = Ui.WaitForm(Of Frm店間SKU移動表)(60)
        Assert.Equal("5/0", ResultScreenTests.Figures(Screens.Rows(g.mrs表9明細), "売00010002", "前00010002")(12))
        Grids.ClickCell(g.mrs表9明細, 1, 2, False)
        Dim d = Ui.WaitForm(Of Frm移動先設定)()
        Grids.EditCell(d.dgv移動先店舗, 1, 2, "4")
        Ui.Press(d, Keys.F12)
        Ui.WaitClosed(d)
        ' Store 1 goes 10 − 4 = 6 and store 12 goes 0 + 4 = 4.
        Assert.Equal("10/4/0/6 0/0/4/4", String.Join(" ", {1, 12}.Select(Function(k) ResultScreenTests.Figures(Screens.Rows(g.mrs表9明細), "前00010001", "出00010001", "入00010001", "後00010001")(k))))
        Ui.Press(g, Keys.F12, False)
        Ui.AnswerMessage(DialogResult.Yes)
        ' Transfer records from the SKU screen also carry SIZENO. Here store 1 moves 4 of colour
        ' 1, size 1 to store 12.
        Assert.Equal("1/12/1/1/4900000000103/4", String.Join(" ", Db.Table("SELECT TENPO, OUTTENPO, COLONO, SIZENO, JAN, KOSU FROM BUNPAI WHERE BFLAG = 4 AND SIZENO = 1 AND DENP >= " & serial).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("/", r.ItemArray))))
        CloseAll(g)
    End Sub
End Class
