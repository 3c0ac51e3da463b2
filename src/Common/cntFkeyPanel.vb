Namespace cntFkeyPanel

    ''' <summary>
    ''' ファンクションキーパネル：メッセージ行、プログレスバー、12 個のキーボタン。
    ''' キー 1～12 が通常ページ、13～24 がシフトページで、同じ 12 個のボタンに表示する。
    ''' 配列はどれも 0～24。mcntFPintF_FUNC(0) がパネル全体、(n) がキー n の有効／無効。
    ''' ボタンはフォーカスを取らない（キー入力はフォームの KeyDown が cntFkey_Down_Chk を呼ぶ）。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' Buttons per page; with C_MAX this gives two pages of 12 keys.
        ''' </summary>
        Public Const C_KEY As Integer = 12
        Public Const C_MAX As Integer = 24

        ''' <summary>
        ''' Index 0 is the switch for the whole panel; indexes 1–24 hold each key's own flag.
        ''' </summary>
        Public mcntFPintF_FUNC(C_MAX) As Boolean
        Public mcntFPstrL_NAME(C_MAX) As String
        Public mcntFPstrB_NAME(C_MAX) As String
        Public mcntFPcolBColor(C_MAX) As Color
        Public mcntFPcolFColor(C_MAX) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>(0) 最大値、(1) 現在値</summary>
        Public mcntFPintPbar(1) As Integer

        ''' <summary>キー n が押された（キーボード・マウスとも）</summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>マウスがキー intI のボタンに入った（True）／出た（False）</summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        ''' <summary>
        ''' Set by cntsubFP_Disp modes 1 and 2 and reset by mcntFP_Init. It decides both the labels
        ''' shown and the key number raised.
        ''' </summary>
        Private mintPage As Integer = 1     '1 = キー 1～12、2 = キー 13～24
        Private lblMsg As New Label
        Private pbr As New ProgressBar
        ''' <summary>
        ''' Buttons sit at indexes 1 to 12 so their position matches the key number on page 1.
        ''' </summary>
        Private btnKey(C_KEY) As FkeyButton

        ''' <summary>フォーカスを取らないボタン</summary>
        Private Class FkeyButton
            Inherits Button
            Public Sub New()
                ' Not selectable, so a click leaves focus where it was and the form's KeyDown
                ' keeps receiving the function keys.
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            BackColor = Color.FromArgb(0, 64, 96)

            lblMsg.BackColor = Color.White
            lblMsg.ForeColor = Color.Red
            lblMsg.BorderStyle = BorderStyle.FixedSingle
            lblMsg.TextAlign = ContentAlignment.MiddleLeft
            lblMsg.Font = New Font(Font.FontFamily, 10.0!, FontStyle.Bold)
            Controls.Add(lblMsg)
            Controls.Add(pbr)

            For i As Integer = 1 To C_KEY
                btnKey(i) = New FkeyButton
                ' Tag holds the button position 1–12, not the key number; the page is applied when
                ' the click is handled.
                btnKey(i).Tag = i
                btnKey(i).UseVisualStyleBackColor = False
                btnKey(i).Font = New Font(Font.FontFamily, 10.0!, FontStyle.Bold)
                AddHandler btnKey(i).Click, AddressOf btnKey_Click
                AddHandler btnKey(i).MouseEnter, AddressOf btnKey_MouseEnter
                AddHandler btnKey(i).MouseLeave, AddressOf btnKey_MouseLeave
                Controls.Add(btnKey(i))
            Next
            ' Init and then page 1, so a new panel shows twelve blank, disabled buttons.
            mcntFP_Init()
            cntsubFP_Disp(1)
        End Sub

        ''' <summary>全キー無効・名称なし・標準色、メッセージとプログレスを消す</summary>
        Public Sub mcntFP_Init()
            For i As Integer = 0 To C_MAX
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            ' Resets the page but draws nothing; call cntsubFP_Disp to show the cleared state.
            mintPage = 1
        End Sub

        ''' <summary>
        ''' 表示：1 キー 1～12、2 キー 13～24（シフト）、3 プログレスバーを消す、5 メッセージ、6 プログレス
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For i As Integer = 1 To C_KEY
                        Dim n As Integer = fncKeyNo(i)
                        With btnKey(i)
                            ' Trim drops the line break when a name is empty. With only L_NAME
                            ' "Save", or only B_NAME "Save", the button shows just "Save".
                            .Text = (mcntFPstrL_NAME(n) & vbCrLf & mcntFPstrB_NAME(n)).Trim
                            .BackColor = mcntFPcolBColor(n)
                            .ForeColor = mcntFPcolFColor(n)
                            ' A button is enabled only when both the panel switch and the key's
                            ' own flag are True.
                            .Enabled = mcntFPintF_FUNC(0) And mcntFPintF_FUNC(n)
                        End With
                    Next
                    ' Repaints immediately, so the change shows even while the UI thread is busy
                    ' with a long task.
                    Refresh()
                Case 3
                    mcntFPintPbar(0) = 0
                    mcntFPintPbar(1) = 0
                    pbr.Value = 0
                    pbr.Refresh()
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                    lblMsg.Refresh()
                Case 6
                    ' A negative maximum counts as 0, and Maximum is at least 1. The value is
                    ' clamped into 0..Maximum: maximum 0 and current 5 give Maximum 1 and Value 1.
                    Dim intMax As Integer = Math.Max(mcntFPintPbar(0), 0)
                    pbr.Value = 0
                    pbr.Maximum = Math.Max(intMax, 1)
                    pbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), pbr.Maximum)
                    pbr.Refresh()
            End Select
        End Sub

        ''' <summary>
        ''' キー n の処理：シフトページ表示中は n（1～12）を n + 12 とし、パネルとキーが有効なら
        ''' cntFkey_Down を起こす。
        ''' </summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' On the shift page, key 3 becomes 15. Keys already in 13–24 pass unchanged, so a
            ' caller may also pass a shift key directly.
            If mintPage = 2 And intKey >= 1 And intKey <= C_KEY Then intKey += C_KEY
            ' Out-of-range numbers such as 0 or 25 are ignored.
            If intKey < 1 Or intKey > C_MAX Then Exit Sub
            If mcntFPintF_FUNC(0) And mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

        ''' <summary>ボタン i（1～12）が今表しているキー番号</summary>
        Private Function fncKeyNo(ByVal i As Integer) As Integer
            If mintPage = 2 Then Return i + C_KEY
            Return i
        End Function

        Private Sub btnKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub btnKey_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            ' Reports the key for the current page; button 2 on the shift page gives 14.
            RaiseEvent cntFkey_Mouse(True, fncKeyNo(CInt(CType(sender, Control).Tag)))
        End Sub

        Private Sub btnKey_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(False, fncKeyNo(CInt(CType(sender, Control).Tag)))
        End Sub

        ''' <summary>上段：メッセージ行（左 3/4）とプログレスバー、下段：4 個ずつ 3 組のボタン</summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            ' Layout can run while the constructor is still adding controls. The last button being
            ' present means all twelve exist.
            If btnKey(C_KEY) Is Nothing Then Exit Sub
            Dim w As Integer = ClientSize.Width, h As Integer = ClientSize.Height
            ' The top row takes 30% of the height, but never less than 24 pixels.
            Dim intGap As Integer = 3, intTop As Integer = Math.Max((h * 3) \ 10, 24)
            lblMsg.SetBounds(intGap, intGap, (w * 3) \ 4 - intGap * 2, intTop - intGap)
            pbr.SetBounds((w * 3) \ 4, intGap, w - (w * 3) \ 4 - intGap, intTop - intGap)
            Dim intGrp As Integer = intGap * 4
            ' Twelve equal widths, at least 1. A width of 800 gives (800 - 6 - 24 - 27) \ 12 = 61.
            Dim bw As Integer = Math.Max((w - intGap * 2 - intGrp * 2 - intGap * 9) \ C_KEY, 1)
            Dim bh As Integer = Math.Max(h - intTop - intGap * 2, 1)
            Dim x As Integer = intGap
            For i As Integer = 1 To C_KEY
                btnKey(i).SetBounds(x, intTop + intGap, bw, bh)
                x += bw + intGap
                ' An extra gap after buttons 4, 8 and 12 splits the row into three groups of four.
                If i Mod 4 = 0 Then x += intGrp
            Next
        End Sub

    End Class

End Namespace
