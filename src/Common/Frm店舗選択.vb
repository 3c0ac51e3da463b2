Namespace Frm店舗選択

    ''' <summary>
    ''' The suite's store selection: a modal check list of the store groups (TENPO.GRUP) and their
    ''' stores with codes mintTenpo_S..mintTenpo_E. mint店舗選択 10 picks groups (a group's stores
    ''' follow it), 11 picks stores. OK fills the result arrays and sets mblnOutFlag; Cancel keeps
    ''' the earlier result.
    ''' </summary>
    Public Class mFrm店舗選択
        Inherits Form

        ''' <summary>
        ''' There is one element per group, in list order; blnGSEL is set at OK when any store of
        ''' the group ends up chosen.
        ''' </summary>
        Public Structure GROUP_SET
            Dim intGroup As Integer
            Dim blnGSEL As Boolean
        End Structure

        Public Structure TENPO_SET
            Dim intCd As Integer
            Dim strTNM As String
            Dim blnTSEL As Boolean
        End Structure

        ''' <summary>
        ''' Connection() uses this connection when it is set and falls back to gobjcommDB.mcnnMate
        ''' otherwise; gobjcommDB is still needed for the company code in either case.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public gobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>
        ''' Only the value 10 switches to group mode; every other value is treated as store mode.
        ''' </summary>
        Public mint店舗選択 As Integer
        Public mstr名称 As String = ""
        ''' <summary>
        ''' Both ends are inclusive, because they feed the BETWEEN of LoadStores.
        ''' </summary>
        Public mintTenpo_S As Integer
        Public mintTenpo_E As Integer

        Public mblnOutFlag As Boolean
        ' One element per group / per listed store; the groups stay Nothing until the first OK.
        Public mudtGROUP_SET() As GROUP_SET
        ''' <summary>
        ''' WasSelected looks stores up here by code, so a store that leaves the code range drops
        ''' out of the next OK's result.
        ''' </summary>
        Public mudtTENPO_SET() As TENPO_SET = New TENPO_SET() {}
        ''' <summary>
        ''' Counts the listed stores, not the chosen ones; the blnTSEL flags mark the choice.
        ''' </summary>
        Public mintTenpo_Max As Integer

        Private WithEvents lstGroup As CheckedListBox
        Private WithEvents lstTenpo As CheckedListBox
        Private WithEvents btnOK As Button
        Private WithEvents btnCancel As Button
        Private ReadOnly lblGroup As Label
        Private ReadOnly lblTenpo As Label

        ' What the lists show while the dialog is open.
        Private mintGroups() As Integer = New Integer() {}
        ''' <summary>
        ''' mintStoreGroup(i) is the position of store i's group in mintGroups and lstGroup, not the
        ''' group code. For example, GRUP values 7,7,9 give the positions 0,0,1.
        ''' </summary>
        Private mudtStores() As TENPO_SET = New TENPO_SET() {}
        Private mintStoreGroup() As Integer = New Integer() {}
        ''' <summary>
        ''' While this is True, both ItemCheck handlers ignore check changes, so changes made by
        ''' code neither recurse nor get undone.
        ''' </summary>
        Private mblnSync As Boolean

        Public Sub New()
            Me.Text = "店舗選択"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(560, 420)

            lblGroup = New Label With {.Text = "グループ", .Location = New Point(8, 8), .Size = New Size(260, 20)}
            lblTenpo = New Label With {.Text = "店舗", .Location = New Point(284, 8), .Size = New Size(260, 20)}
            lstGroup = New CheckedListBox With {.Name = "lstGroup", .Location = New Point(8, 30), .Size = New Size(268, 340),
                                                .CheckOnClick = True, .IntegralHeight = False}
            lstTenpo = New CheckedListBox With {.Name = "lstTenpo", .Location = New Point(284, 30), .Size = New Size(268, 340),
                                                .CheckOnClick = True, .IntegralHeight = False}
            btnOK = New Button With {.Name = "btnOK", .Text = "ＯＫ", .Location = New Point(364, 380), .Size = New Size(90, 30)}
            btnCancel = New Button With {.Name = "btnCancel", .Text = "キャンセル", .Location = New Point(462, 380), .Size = New Size(90, 30)}
            Me.Controls.AddRange(New Control() {lblGroup, lblTenpo, lstGroup, lstTenpo, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        ''' <summary>Each showing reloads the stores and shows the earlier choice checked.</summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Me.Visible Then Exit Sub

            ' Cleared on every showing, so a True left over from an earlier OK does not count for
            ' this showing.
            mblnOutFlag = False
            Me.Text = mstr名称 & "選択"
            lblTenpo.Text = mstr名称
            LoadStores()
            ' In group mode the store list is read-only here, and lstTenpo_ItemCheck also reverts
            ' any user change.
            lstTenpo.Enabled = (mint店舗選択 <> 10)
            lstGroup.Focus()
        End Sub

        Private Function Connection() As OracleConnection
            If mcnnMate IsNot Nothing Then Return mcnnMate
            Return gobjcommDB.mcnnMate
        End Function

        Private Sub LoadStores()
            Dim dt As New DataTable
            ' ORDER BY GRUP comes first because the loop below compares each row only with the
            ' last group it saw. Unordered rows would list one group twice.
            clsCommDB.mclsCommDB.Fill(Connection(), dt, "SELECT CD, NM, GRUP FROM TENPO WHERE KAISYA = :kaisya" &
                                      " AND CD BETWEEN :cdfrom AND :cdto ORDER BY GRUP, CD",
                                      "kaisya", CInt(Val(gobjcommDB.Xml初期設定.Xml会社)), "cdfrom", mintTenpo_S, "cdto", mintTenpo_E)

            Dim groups As New List(Of Integer)
            Dim names As New List(Of String)
            ' With no rows these become empty arrays (ReDim to -1), and both lists stay empty.
            ReDim mudtStores(dt.Rows.Count - 1)
            ReDim mintStoreGroup(dt.Rows.Count - 1)
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim intGrp As Integer = CInt(dt.Rows(i)("GRUP"))
                mudtStores(i).intCd = CInt(dt.Rows(i)("CD"))
                mudtStores(i).strTNM = dt.Rows(i)("NM").ToString.Trim
                mudtStores(i).blnTSEL = WasSelected(mudtStores(i).intCd)
                ' Worked example: the rows (GRUP 1, A), (1, B), (2, C) give groups [1,2], names
                ' ["A,B","C"] and mintStoreGroup [0,0,1].
                If groups.Count = 0 OrElse groups(groups.Count - 1) <> intGrp Then
                    groups.Add(intGrp)
                    names.Add(mudtStores(i).strTNM)
                Else
                    names(names.Count - 1) &= "," & mudtStores(i).strTNM
                End If
                mintStoreGroup(i) = groups.Count - 1
            Next
            mintGroups = groups.ToArray

            mblnSync = True
            ' lstTenpo is emptied before the groups are added. In store mode, StoresState then
            ' finds no list items and falls back to the blnTSEL values from WasSelected.
            lstTenpo.Items.Clear()
            lstGroup.Items.Clear()
            ' The groups are filled before the stores, because in group mode each store's initial
            ' check is read from its group's state.
            For g As Integer = 0 To mintGroups.Length - 1
                lstGroup.Items.Add(Format(mintGroups(g), "#0") & " " & names(g), GroupState(g))
            Next
            For i As Integer = 0 To mudtStores.Length - 1
                Dim blnSel As Boolean = mudtStores(i).blnTSEL
                ' In group mode a store follows its group.
                If mint店舗選択 = 10 Then blnSel = (lstGroup.GetItemCheckState(mintStoreGroup(i)) = CheckState.Checked)
                lstTenpo.Items.Add(Format(mudtStores(i).intCd, "#0") & " " & mudtStores(i).strTNM, blnSel)
            Next
            mblnSync = False
        End Sub

        ''' <summary>The earlier OK's choice of a store.</summary>
        Private Function WasSelected(ByVal intCd As Integer) As Boolean
            ' The first entry with a matching code wins; a code absent from the earlier result
            ' counts as not chosen.
            For Each t As TENPO_SET In mudtTENPO_SET
                If t.intCd = intCd Then Return t.blnTSEL
            Next
            Return False
        End Function

        ''' <summary>The earlier OK's choice of a group (in store mode: whether all, some or none of its stores).</summary>
        Private Function GroupState(ByVal g As Integer) As CheckState
            If mint店舗選択 = 10 Then
                ' Before the first OK, mudtGROUP_SET is Nothing and is replaced by an empty array,
                ' so every group starts unchecked.
                For Each s As GROUP_SET In If(mudtGROUP_SET, New GROUP_SET() {})
                    If s.intGroup = mintGroups(g) AndAlso s.blnGSEL Then Return CheckState.Checked
                Next
                Return CheckState.Unchecked
            End If
            ' The index -1 never equals a store index, so no store's value is overridden.
            Return StoresState(g, -1, False)
        End Function

        ''' <summary>Checked when every store of group g is chosen, Indeterminate when some are
        ''' (store i counted as blnNew).</summary>
        Private Function StoresState(ByVal g As Integer, ByVal i As Integer, ByVal blnNew As Boolean) As CheckState
            Dim intAll As Integer = 0
            Dim intSel As Integer = 0
            For k As Integer = 0 To mudtStores.Length - 1
                If mintStoreGroup(k) <> g Then Continue For
                intAll += 1
                Dim blnSel As Boolean
                ' ItemCheck fires before the list changes, so the store being toggled must use its
                ' new value instead of reading the list.
                If k = i Then
                    blnSel = blnNew
                ElseIf lstTenpo.Items.Count > k Then
                    blnSel = lstTenpo.GetItemChecked(k)
                Else
                    ' This branch is used only while the store list is being refilled, when it is
                    ' still shorter than mudtStores.
                    blnSel = mudtStores(k).blnTSEL
                End If
                If blnSel Then intSel += 1
            Next
            ' Example: a group of 3 stores with 1 chosen gives Indeterminate, 3 gives Checked and
            ' 0 gives Unchecked.
            If intSel = 0 Then Return CheckState.Unchecked
            If intSel = intAll Then Return CheckState.Checked
            Return CheckState.Indeterminate
        End Function

        ''' <summary>Checking a group checks its stores (both modes).</summary>
        Private Sub lstGroup_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lstGroup.ItemCheck
            If mblnSync Then Exit Sub
            mblnSync = True
            ' Any new state other than Checked, Indeterminate included, clears the group's stores.
            Dim blnSel As Boolean = (e.NewValue = CheckState.Checked)
            For k As Integer = 0 To mudtStores.Length - 1
                ' Because mblnSync is True, these changes also pass the group-mode revert in
                ' lstTenpo_ItemCheck.
                If mintStoreGroup(k) = e.Index Then lstTenpo.SetItemChecked(k, blnSel)
            Next
            mblnSync = False
        End Sub

        ''' <summary>In store mode a group shows whether all, some or none of its stores are chosen.</summary>
        Private Sub lstTenpo_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lstTenpo.ItemCheck
            If mblnSync Then Exit Sub
            If mint店舗選択 = 10 Then
                ' Setting NewValue back to CurrentValue cancels the user's click, so in group mode
                ' stores change only through their group.
                e.NewValue = e.CurrentValue
                Exit Sub
            End If
            mblnSync = True
            Dim g As Integer = mintStoreGroup(e.Index)
            ' In store mode the group becomes Checked, Indeterminate or Unchecked from the stores
            ' with the clicked one's new value. lstGroup_ItemCheck is kept from cascading back by
            ' mblnSync.
            lstGroup.SetItemCheckState(g, StoresState(g, e.Index, e.NewValue = CheckState.Checked))
            mblnSync = False
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim udtGroup(mintGroups.Length - 1) As GROUP_SET
            For g As Integer = 0 To mintGroups.Length - 1
                udtGroup(g).intGroup = mintGroups(g)
                udtGroup(g).blnGSEL = False
            Next
            Dim udtTenpo(mudtStores.Length - 1) As TENPO_SET
            For i As Integer = 0 To mudtStores.Length - 1
                udtTenpo(i) = mudtStores(i)
                If mint店舗選択 = 10 Then
                    ' In group mode each store's choice comes from its group's check, whatever
                    ' lstTenpo shows.
                    udtTenpo(i).blnTSEL = (lstGroup.GetItemCheckState(mintStoreGroup(i)) = CheckState.Checked)
                Else
                    udtTenpo(i).blnTSEL = lstTenpo.GetItemChecked(i)
                End If
                ' A group is chosen when any of its stores is.
                If udtTenpo(i).blnTSEL Then udtGroup(mintStoreGroup(i)).blnGSEL = True
            Next

            ' Both result arrays are replaced as a whole; Cancel never reaches here, so it leaves
            ' the earlier result untouched.
            mudtGROUP_SET = udtGroup
            mudtTENPO_SET = udtTenpo
            mintTenpo_Max = udtTenpo.Length
            mblnOutFlag = True
            Me.Close()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mblnOutFlag = False
            Me.Close()
        End Sub

    End Class

End Namespace
