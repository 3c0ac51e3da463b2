Namespace cls共通

    ''' <summary>
    ''' Date ranges around a yyyymmdd start date: the week from the configured start weekday and
    ''' the month (calendar month, or the month closing on mint締日 when that is 1 to 27).
    ''' </summary>
    Public Class mCls日付管理
        Public mint期首 As Integer
        Public mint締日 As Integer
        ''' <summary>Weekday numbering: 1 Sunday … 7 Saturday.</summary>
        Public mint週開始 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        Private Shared Function ToDate(ByVal intDate As Integer) As Date
            ' Splits yyyymmdd by integer division. An impossible date, such as day 0, throws from
            ' the Date constructor.
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Shared Function ToInt(ByVal d As Date) As Integer
            ' Inverse of ToDate.
            Return d.Year * 10000 + d.Month * 100 + d.Day
        End Function

        ''' <summary>Sets the week (7 days) that contains mintStartDate.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim d As Date = ToDate(mintStartDate)
            ' A start weekday outside 1–7 falls back to 1, Sunday.
            Dim intStart As Integer = If(mint週開始 >= 1 And mint週開始 <= 7, mint週開始, 1)
            ' Steps back 0 to 6 days to the latest start weekday on or before d. With start 2
            ' (Monday) and d a Thursday (Weekday 5), (5 - 2 + 7) Mod 7 = 3, so the week runs from
            ' the Monday three days earlier to the following Sunday.
            Dim dStart As Date = d.AddDays(-((Weekday(d) - intStart + 7) Mod 7))
            mintStart週日付 = ToInt(dStart)
            mintEnd週日付 = ToInt(dStart.AddDays(6))
            Return True
        End Function

        ''' <summary>Sets the month that contains mintStartDate.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim d As Date = ToDate(mintStartDate)
            Dim dEnd As Date
            ' The closing day is limited to 1–27 so that New Date(year, month, 締日) exists in every
            ' month. Zero or anything above 27 means the calendar month.
            If mint締日 >= 1 And mint締日 <= 27 Then
                dEnd = New Date(d.Year, d.Month, mint締日)
                ' A day after the closing day belongs to the period that closes next month. With
                ' 締日 20, day 25 gives the 21st of this month through the 20th of next month. Day
                ' 15 gives the 21st of last month through the 20th of this month.
                If d.Day > mint締日 Then dEnd = dEnd.AddMonths(1)
                mintStart月日付 = ToInt(dEnd.AddMonths(-1).AddDays(1))
            Else
                ' The last day of the month is the first of next month minus one day.
                dEnd = New Date(d.Year, d.Month, 1).AddMonths(1).AddDays(-1)
                mintStart月日付 = ToInt(New Date(d.Year, d.Month, 1))
            End If
            mintEnd月日付 = ToInt(dEnd)
            Return True
        End Function
    End Class

    ''' <summary>
    ''' パスワード入力ダイアログ（ShowDialog で表示）。Enter または OK で閉じ、入力した数値を
    ''' mintPassWord に残す（空・数値でなければ 0）。閉じても破棄せず隠すだけなので同じインスタンスを
    ''' 何度でも表示でき、表示のたびに入力は空から始まる。
    ''' </summary>
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer

        Public WithEvents txtPassWord As New TextBox
        Public WithEvents btnOK As New Button
        Private lblTitle As New Label

        Public Sub New()
            Text = "パスワード"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            ClientSize = New Size(300, 110)
            Font = New Font(Font.FontFamily, 12.0!)

            lblTitle.Text = "パスワードを入力してください"
            lblTitle.SetBounds(12, 10, 276, 24)
            txtPassWord.PasswordChar = "*"c
            ' Nine digits at most keeps the value below Integer.MaxValue.
            txtPassWord.MaxLength = 9
            txtPassWord.ImeMode = ImeMode.Disable
            txtPassWord.SetBounds(12, 40, 180, 28)
            btnOK.Text = "OK"
            btnOK.SetBounds(204, 38, 84, 32)
            Controls.AddRange(New Control() {lblTitle, txtPassWord, btnOK})
            ' Enter presses OK.
            AcceptButton = btnOK
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            ' Focus is set on show, so typing goes straight into the box.
            txtPassWord.Focus()
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            If Visible Then             '表示のたびに空から
                txtPassWord.Text = ""
                mintPassWord = 0
                ' Clears the OK left by the previous close, so a new show starts with no result.
                DialogResult = DialogResult.None
                ActiveControl = txtPassWord
            End If
            MyBase.OnVisibleChanged(e)
        End Sub

        Private Sub txtPassWord_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPassWord.KeyPress
            ' Only digits and control keys such as Backspace get through. Pasted text is not
            ' filtered here, but Val below reads only the leading digits.
            If Not Char.IsControl(e.KeyChar) And Not (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Then e.Handled = True
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            ' Val of an empty box is 0, and Math.Min caps the value before CInt.
            mintPassWord = CInt(Math.Min(Val(txtPassWord.Text), Integer.MaxValue))
            DialogResult = DialogResult.OK      'モーダルなので隠れて ShowDialog が戻る
        End Sub

        ''' <summary>モーダルでなく表示された時も、閉じるボタン等では破棄せず隠す</summary>
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            ' Only a user close of a modeless display is turned into Hide. A ShowDialog close
            ' already hides the form instead of disposing it.
            If e.CloseReason = CloseReason.UserClosing And Not Modal Then
                e.Cancel = True
                Hide()
            End If
        End Sub
    End Class

End Namespace
