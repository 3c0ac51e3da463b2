Namespace Frmメーカー選択

    ''' <summary>
    ''' The suite's brand selection: a modal check list of the brands (MAKER) with codes
    ''' mintmaker_S..mintmaker_E. OK fills mudtmaker_SET / mintmaker_Max and sets mblnOutFlag;
    ''' Cancel keeps the earlier result.
    ''' </summary>
    Public Class mFrmメーカー選択
        Inherits Form

        Public Structure MAKER_SET
            Dim intCd As Integer
            Dim strNM As String
            Dim blnSEL As Boolean
        End Structure

        Public gobjcommDB As clsCommDB.mclsCommDB

        ' 10 / 11 as for the store selection; brands have no groups, so both list the brands.
        Public mintメーカー選択 As Integer
        Public mstr名称 As String = ""
        ' Set by the caller; the brand master has no group column, so they do not filter.
        Public mintGroup_S As Integer
        Public mintGroup_E As Integer
        Public mintmaker_S As Integer
        Public mintmaker_E As Integer

        Public mblnOutFlag As Boolean
        ' One element per listed brand; empty until the first OK.
        Public mudtmaker_SET() As MAKER_SET = New MAKER_SET() {}
        Public mintmaker_Max As Integer

        Private WithEvents lstMaker As CheckedListBox
        Private WithEvents btnOK As Button
        Private WithEvents btnCancel As Button

        Private mudtList() As MAKER_SET = New MAKER_SET() {}

        Public Sub New()
            Me.Text = "ブランド選択"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(320, 420)

            lstMaker = New CheckedListBox With {.Name = "lstMaker", .Location = New Point(8, 8), .Size = New Size(304, 362),
                                                .CheckOnClick = True, .IntegralHeight = False}
            btnOK = New Button With {.Name = "btnOK", .Text = "ＯＫ", .Location = New Point(124, 380), .Size = New Size(90, 30)}
            btnCancel = New Button With {.Name = "btnCancel", .Text = "キャンセル", .Location = New Point(222, 380), .Size = New Size(90, 30)}
            Me.Controls.AddRange(New Control() {lstMaker, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        ''' <summary>Each showing reloads the brands and shows the earlier choice checked.</summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Me.Visible Then Exit Sub

            mblnOutFlag = False
            Me.Text = mstr名称 & "選択"

            Dim dt As New DataTable
            clsCommDB.mclsCommDB.Fill(gobjcommDB.mcnnMate, dt, "SELECT CD, NM FROM MAKER WHERE KAISYA = :kaisya" &
                                      " AND CD BETWEEN :cdfrom AND :cdto ORDER BY CD",
                                      "kaisya", CInt(Val(gobjcommDB.Xml初期設定.Xml会社)), "cdfrom", mintmaker_S, "cdto", mintmaker_E)

            ReDim mudtList(dt.Rows.Count - 1)
            lstMaker.Items.Clear()
            For i As Integer = 0 To dt.Rows.Count - 1
                mudtList(i).intCd = CInt(dt.Rows(i)("CD"))
                mudtList(i).strNM = dt.Rows(i)("NM").ToString.Trim
                mudtList(i).blnSEL = WasSelected(mudtList(i).intCd)
                lstMaker.Items.Add(Format(mudtList(i).intCd, "#0") & " " & mudtList(i).strNM, mudtList(i).blnSEL)
            Next
            lstMaker.Focus()
        End Sub

        ''' <summary>The earlier OK's choice of a brand.</summary>
        Private Function WasSelected(ByVal intCd As Integer) As Boolean
            For Each m As MAKER_SET In mudtmaker_SET
                If m.intCd = intCd Then Return m.blnSEL
            Next
            Return False
        End Function

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim udt(mudtList.Length - 1) As MAKER_SET
            For i As Integer = 0 To mudtList.Length - 1
                udt(i) = mudtList(i)
                udt(i).blnSEL = lstMaker.GetItemChecked(i)
            Next
            mudtmaker_SET = udt
            mintmaker_Max = udt.Length
            mblnOutFlag = True
            Me.Close()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mblnOutFlag = False
            Me.Close()
        End Sub

    End Class

End Namespace
