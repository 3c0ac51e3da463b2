Imports SK5017

''' <summary>The master picker, the store group selection and the brand free selection.</summary>
<Collection("program")>
Public Class PickerTests

    ''' <summary>Chooses, with Enter, the row of the open master picker that shows text; returns the rows it listed.</summary>
    Public Shared Function Pick(ByVal text As String) As String()
        ' The caller must already have queued the key that opens the modal picker, because this
        ' only waits for the form to appear; the list is read and the row selected on the
        ' program's thread.
        Dim p = Ui.WaitForm(Of frmMASTER_GET.mfrmMASTER_GET)()
        Dim rows As String() = Ui.Run(
            Function()
                Dim lvw As ListView = CType(p.Controls.Find("lvwList", True)(0), ListView)
                Dim items = lvw.Items.Cast(Of ListViewItem)()
                ' The selection is cleared first so that the chosen row is the only selected row
                ' when Enter confirms it.
                lvw.SelectedItems.Clear()
                ' A row matches when any of its columns equals text exactly, so "B200" finds the
                ' part by its number column; First throws, failing the test, when no row matches.
                Dim row As ListViewItem = items.First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Any(Function(s) s.Text = text))
                row.Selected = True
                row.Focused = True
                ' The rows are captured before Enter closes the picker, each as its column texts
                ' joined by single spaces, for example "10 B200 スリムパンツ".
                Return items.Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
            End Function)
        ' Enter is sent and the program settles; WaitClosed then returns once the picker is hidden
        ' or disposed.
        Ui.Press(p, Keys.Enter)
        Ui.WaitClosed(p)
        Return rows
    End Function

    <Fact>
    Public Sub HomeOnPartNumber_ListsThePartsOfTheBrandTyped_AndFillsBrandPartSeasonAndItem()
        Dim f As mFrmSK5017 = Ui.Main
        ' An empty brand box, which its check allows, lists no part.
        Ui.Type(f.txtブランドFrom, "")
        Ui.Press(f, Keys.Enter)
        ' Home is only queued (wait False), since a blocking Invoke would not return while the
        ' modal picker is open.
        Ui.Press(f, Keys.Home, False)
        Dim p = Ui.WaitForm(Of frmMASTER_GET.mfrmMASTER_GET)()
        Assert.Equal(0, Ui.Run(Function() CType(p.Controls.Find("lvwList", True)(0), ListView).Items.Count))
        ' Escape closes the empty picker without a choice so the next Home can open a fresh one.
        Ui.Press(p, Keys.Escape)
        Ui.WaitClosed(p)

        Ui.Type(f.txtブランドFrom, "10")
        Ui.Press(f, Keys.Enter)
        Ui.Press(f, Keys.Home, False)
        ' Only the two parts of brand 10 are listed, and picking B200 returns them in list order.
        Assert.Equal({"10 A100 ベーシックシャツ", "10 B200 スリムパンツ"}, Pick("B200"))
        Assert.Equal({"10", "B200", "スリムパンツ", "2", "夏", "200", "パンツ"},
                     MainScreenTests.Texts(f.txtブランドFrom, f.txt品番From, f.lbl品番From, f.txt季節From, f.lbl季節From, f.txtアイテムFrom, f.lblアイテムFrom))
        ' After a pick the season and item boxes are left disabled, their values coming from the
        ' chosen part.
        Assert.Equal({False, False}, MainScreenTests.Enabled(f.txt季節From, f.txtアイテムFrom))
        MainScreenTests.Abort()
    End Sub

    <Fact>
    Public Sub EscOnThePicker_LeavesTheBoxAsItWas()
        Dim f As mFrmSK5017 = Ui.Main
        Ui.Type(f.txtブランドFrom, "20")
        Ui.Press(f, Keys.Enter)
        Screens.Click(f.lblブランド, False)          ' focus is in the part box: the label opens the brand master
        Dim p = Ui.WaitForm(Of frmMASTER_GET.mfrmMASTER_GET)()
        Assert.Equal("ブランド参照", Ui.Run(Function() p.Text))
        Ui.Press(p, Keys.Escape)
        Ui.WaitClosed(p)
        ' Escape changes nothing: the brand box and its name label keep what Enter put there.
        Assert.Equal({"20", "ブランドB"}, MainScreenTests.Texts(f.txtブランドFrom, f.lblブランドFrom))
        MainScreenTests.Abort()
    End Sub

    <Fact>
    Public Sub ShiftF1_PicksAnOperatorIntoTheHeader()
        Dim f As mFrmSK5017 = Ui.Main
        ' Press holds Shift down around F1; the key is queued because it opens the modal picker.
        Ui.Press(f, Keys.F1 Or Keys.Shift, False)
        Pick("佐藤花子")
        ' Header slots 8 and 9 hold the operator code and name.
        Assert.Equal({"2", "佐藤花子"}, Ui.Run(Function() {f.CntHP.mcntHP_NAME(8), f.CntHP.mcntHP_NAME(9)}))
        ' The program runs once per test process, so the operator is put back for the tests that
        ' follow.
        Ui.Press(f, Keys.F1 Or Keys.Shift, False)
        Pick("山田太郎")          ' back to the operator the program started with
    End Sub

    <Fact>
    Public Sub StoreLabel_OneGroupChosen_ListsItsStores_F12PassesTheGroupCheck_CancelKeepsTheChoice()
        Dim f As mFrmSK5017 = Ui.Main
        ' Group 1 is checked, because ChooseGroups checks every list item whose text starts with
        ' "1".
        Screens.ChooseGroups(1)
        Assert.Equal("本部,渋谷店,新宿店,", MainScreenTests.Texts(f.lbl店舗名群)(0))
        ' With no brand or part entered, F12 stops at its own check and leaves the prompt in the
        ' footer message.
        Ui.Press(f, Keys.F12)
        Assert.Equal("ブランドと品番を入力してください。", Ui.Run(Function() f.CntFP.mcntFPstrMsg))

        Screens.Click(f.lbl店舗, False)
        Dim d = Ui.WaitForm(Of Frm店舗選択.mFrm店舗選択)()
        Ui.Run(Sub()
                   ' The second group is checked and the dialog is cancelled, so the store label
                   ' must not change.
                   CType(d.Controls.Find("lstGroup", True)(0), CheckedListBox).SetItemChecked(1, True)
                   CType(d.Controls.Find("btnCancel", True)(0), Button).PerformClick()
               End Sub)
        Ui.WaitClosed(d)
        Assert.Equal("本部,渋谷店,新宿店,", MainScreenTests.Texts(f.lbl店舗名群)(0))
        ' The dialog's own group settings, read from the closed form, still show group 1 chosen
        ' and group 2 not.
        Assert.Equal({"1 True", "2 False"}, Ui.Run(Function() d.mudtGROUP_SET.Select(Function(g) g.intGroup & " " & g.blnGSEL).ToArray()))
        MainScreenTests.Abort()
    End Sub

    <Fact>
    Public Sub HomeOnStoreBox_PicksAStore_WithAStoreBoxInTheDefinition()
        ' PickStore runs in a child program whose definition has field Xml店舗 at position 2 set to
        ' "0001" before it starts.
        Assert.Equal("11|渋谷店", ChildProcess.RunScenario(AddressOf PickStore,
            Sub(dir) ChildProcess.SetXmlField(dir, MainScreenTests.Definition, "Xml店舗", 2, "0001")))
    End Sub

    Public Shared Function PickStore() As String
        Dim f As mFrmSK5017 = Ui.Main
        ' Focus is set directly, because Type would overwrite the box's text.
        Ui.Run(Sub() f.txt店舗From.Focus())
        Ui.Press(f, Keys.Home, False)
        Pick("渋谷店")
        ' The result joins the store box and its name label as "code|name".
        Return String.Join("|", MainScreenTests.Texts(f.txt店舗From, f.lbl店舗From))
    End Function

    <Fact>
    Public Sub BrandLabel_WithBrandFlag10_ChoosesBrandsIntoTheBrandName()
        ' ChooseBrands runs in a child program whose definition has field Xmlブランド at position 2
        ' set to "0010".
        Assert.Equal("ブランドA,ブランドB,", ChildProcess.RunScenario(AddressOf ChooseBrands,
            Sub(dir) ChildProcess.SetXmlField(dir, MainScreenTests.Definition, "Xmlブランド", 2, "0010")))
    End Sub

    Public Shared Function ChooseBrands() As String
        Dim f As mFrmSK5017 = Ui.Main
        ' The click is only queued, because it opens the modal brand selection dialog.
        Screens.Click(f.lblブランド, False)
        Dim d = Ui.WaitForm(Of Frmメーカー選択.mFrmメーカー選択)()
        Ui.Run(Sub()
                   Dim lst As CheckedListBox = CType(d.Controls.Find("lstMaker", True)(0), CheckedListBox)
                   ' Checking the first two entries and pressing OK writes their names into the
                   ' brand label, each followed by a comma.
                   lst.SetItemChecked(0, True)
                   lst.SetItemChecked(1, True)
                   CType(d.Controls.Find("btnOK", True)(0), Button).PerformClick()
               End Sub)
        Ui.WaitClosed(d)
        Return Ui.Run(Function() f.lblブランドFrom.Text)
    End Function
End Class
