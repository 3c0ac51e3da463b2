Namespace cntHaedPanel

    ''' <summary>
    ''' ヘッダーパネル。mcntHP_NAME(0～11) を表示する：
    ''' 0 タイトル、1 システム名、2 バージョン、3/4 店舗（見出し/コード）、5/6 端末（見出し/コード）、
    ''' 7/8/9 担当者（見出し/コード/名称）、10 予備、11 プリンター。
    ''' mcntHP_Init で全て "" にし、mcntHP_Disp でラベルに表示する。
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' C_MAX is the highest index, so each array below holds 12 entries, 0 to 11, and every
        ''' loop runs 0 To C_MAX.
        ''' </summary>
        Public Const C_MAX As Integer = 11

        ''' <summary>
        ''' Callers fill these strings and then call mcntHP_Disp. Assigning them alone leaves the
        ''' labels unchanged.
        ''' </summary>
        Public mcntHP_NAME(C_MAX) As String

        Private lblName(C_MAX) As Label

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            BackColor = Color.FromArgb(0, 64, 96)
            ForeColor = Color.White
            For i As Integer = 0 To C_MAX
                lblName(i) = New Label
                lblName(i).AutoSize = False
                lblName(i).BackColor = Color.Transparent
                lblName(i).TextAlign = ContentAlignment.MiddleLeft
                ' Each label gets its own 10-point font in the control's font family. Label 0 is
                ' then replaced with an 18-point bold font.
                lblName(i).Font = New Font(Font.FontFamily, 10.0!, FontStyle.Regular)
                Controls.Add(lblName(i))
            Next
            lblName(0).Font = New Font(Font.FontFamily, 18.0!, FontStyle.Bold)
            lblName(1).TextAlign = ContentAlignment.MiddleRight
            lblName(2).TextAlign = ContentAlignment.MiddleRight
            lblName(11).TextAlign = ContentAlignment.MiddleRight
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To C_MAX
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To C_MAX
                ' An entry left as Nothing shows as empty text.
                lblName(i).Text = If(mcntHP_NAME(i), "")
            Next
            Refresh()
        End Sub

        ''' <summary>
        ''' 上段：タイトル（左）、システム名・バージョン（右）、
        ''' 下段：店舗・端末・担当者（見出し/コード/名称）、10、プリンター（右）
        ''' </summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            ' Layout can be raised while the constructor is still adding labels. Labels are
            ' created in index order, so a set last label means all twelve exist.
            If lblName(C_MAX) Is Nothing Then Exit Sub
            Dim w As Integer = ClientSize.Width, h As Integer = ClientSize.Height
            ' The top band takes three fifths of the height and the bottom band the rest. At
            ' height 50, h1 = 30 and h2 = 20.
            Dim h1 As Integer = (h * 3) \ 5, h2 As Integer = h - h1
            Dim intRW As Integer = w \ 4                 '右側の幅
            lblName(0).SetBounds(8, 0, w - intRW - 8, h1)
            lblName(1).SetBounds(w - intRW, 0, intRW - 6, h1 \ 2)
            lblName(2).SetBounds(w - intRW, h1 \ 2, intRW - 6, h1 - h1 \ 2)
            ' 下段：単位幅 u で 見出し 2u コード 2u（店舗・端末）、見出し 2u コード 3u 名称 6u（担当者）、10 は 3u
            Dim u As Integer = Math.Max((w - intRW - 8) \ 22, 1)
            Dim intW() As Integer = {0, 0, 0, 2, 2, 2, 2, 2, 3, 6, 3}
            Dim x As Integer = 8
            For i As Integer = 3 To 10
                lblName(i).SetBounds(x, h1, intW(i) * u, h2)
                ' x advances by each label's width, so labels 3 to 10 sit side by side from x = 8.
                x += intW(i) * u
            Next
            lblName(11).SetBounds(w - intRW, h1, intRW - 6, h2)
        End Sub

    End Class

End Namespace
