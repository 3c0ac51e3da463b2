Imports System.Text

Namespace NnsTextBox

    ''' <summary>
    ''' 入力制御付きテキストボックス。
    ''' NnsMode で入力できる文字を制限し（INTEGER 数字のみ、半角 半角文字のみ、DATE 数字と /）、
    ''' NnsMaxByte で Shift_JIS のバイト数を制限する。Enter で次のコントロールへ移り（NnsNextFocus）、
    ''' 入った時に全選択する（NnsSelAll）。抜ける時に数値が NnsMinValue～NnsMaxValue（Max > 0 の時）の
    ''' 範囲外なら NnsErrValue を True にする。フォームの LostFocus ハンドラが読めるよう、
    ''' NnsErrValue は Leave / LostFocus イベントの前に決まる。
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        ''' <summary>
        ''' With NONE, fnc文字Chk accepts every character.
        ''' </summary>
        Public Enum USE_MODE
            NONE = 0
            [INTEGER] = 1
            半角 = 2
            [DATE] = 3
        End Enum

        Public Enum CHAR_MODE
            ''' <summary>
            ''' Both names have the value 0, so the two are indistinguishable once stored.
            ''' </summary>
            NONE = 0
            なし = 0
        End Enum

        Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

        Private mMode As USE_MODE = USE_MODE.NONE
        Private mCharMode As CHAR_MODE = CHAR_MODE.NONE
        Private mMaxByte As Short
        ''' <summary>
        ''' A value of 0 or less turns the range check in sub範囲Chk off.
        ''' </summary>
        Private mMaxValue As Decimal
        Private mMinValue As Decimal
        Private mDecimal As Short
        Private mErrValue As Boolean
        Private mNextFocus As Boolean = True
        Private mSelAll As Boolean = True
        Private mMinus As Boolean
        Private mExitCheck As Boolean = True
        Private mFormat As String = ""
        Private mDefault As String = ""
        Private mMsg As String = ""
        Private mOnlyChar As String = ""
        Private mblnMouseSel As Boolean     'クリックで入った時、MouseUp で全選択し直す
        ''' <summary>
        ''' The window handle that gets the focus, taken from the WParam of the last WM_KILLFOCUS.
        ''' </summary>
        Private mhndNewFocus As IntPtr
        ''' <summary>
        ''' Shared by every NnsTextBox, so a box can tell that the focus was just handed back to
        ''' another box.
        ''' </summary>
        Private Shared sBackTo As NnsTextBox    '入力を失ったばかりの箱（そのメッセージ処理の間）

#Region "プロパティ"
        Public Property NnsMode() As USE_MODE
            Get
                Return mMode
            End Get
            Set(ByVal value As USE_MODE)
                mMode = value
            End Set
        End Property

        Public Property NnsCharMode() As CHAR_MODE
            Get
                Return mCharMode
            End Get
            Set(ByVal value As CHAR_MODE)
                mCharMode = value
            End Set
        End Property

        ''' <summary>Shift_JIS での最大バイト数（0 = 制限なし）</summary>
        Public Property NnsMaxByte() As Short
            Get
                Return mMaxByte
            End Get
            Set(ByVal value As Short)
                mMaxByte = value
            End Set
        End Property

        Public Property NnsMaxValue() As Decimal
            Get
                Return mMaxValue
            End Get
            Set(ByVal value As Decimal)
                mMaxValue = value
            End Set
        End Property

        Public Property NnsMinValue() As Decimal
            Get
                Return mMinValue
            End Get
            Set(ByVal value As Decimal)
                mMinValue = value
            End Set
        End Property

        Public Property NnsDecimal() As Short
            Get
                Return mDecimal
            End Get
            Set(ByVal value As Short)
                mDecimal = value
            End Set
        End Property

        ''' <summary>最後に抜けた時の値が範囲外なら True</summary>
        Public Property NnsErrValue() As Boolean
            Get
                Return mErrValue
            End Get
            Set(ByVal value As Boolean)
                mErrValue = value
            End Set
        End Property

        Public Property NnsNextFocus() As Boolean
            Get
                Return mNextFocus
            End Get
            Set(ByVal value As Boolean)
                mNextFocus = value
            End Set
        End Property

        Public Property NnsSelAll() As Boolean
            Get
                Return mSelAll
            End Get
            Set(ByVal value As Boolean)
                mSelAll = value
            End Set
        End Property

        ''' <summary>INTEGER モードでマイナスを許す</summary>
        Public Property Nnsﾏｲﾅｽ() As Boolean
            Get
                Return mMinus
            End Get
            Set(ByVal value As Boolean)
                mMinus = value
            End Set
        End Property

        Public Property NnsExitCheck() As Boolean
            Get
                Return mExitCheck
            End Get
            Set(ByVal value As Boolean)
                mExitCheck = value
            End Set
        End Property

        Public Property NnsFormat() As String
            Get
                Return mFormat
            End Get
            Set(ByVal value As String)
                mFormat = value
            End Set
        End Property

        Public Property NnsDefault() As String
            Get
                Return mDefault
            End Get
            Set(ByVal value As String)
                mDefault = value
            End Set
        End Property

        Public Property NnsMsg() As String
            Get
                Return mMsg
            End Get
            Set(ByVal value As String)
                mMsg = value
            End Set
        End Property

        Public Property NnsOnlyChar() As String
            Get
                Return mOnlyChar
            End Get
            Set(ByVal value As String)
                mOnlyChar = value
            End Set
        End Property
#End Region

#Region "入力制限"
        ''' <summary>モードで許される文字か</summary>
        Private Function fnc文字Chk(ByVal c As Char, ByVal intPos As Integer) As Boolean
            Select Case mMode
                Case USE_MODE.INTEGER
                    If c >= "0"c And c <= "9"c Then Return True
                    ' A minus sign is accepted only as the first character. Pasting "12-3" with
                    ' Nnsﾏｲﾅｽ on leaves "123".
                    Return mMinus And c = "-"c And intPos = 0
                Case USE_MODE.DATE
                    ' The slashes are not limited in number or position.
                    Return (c >= "0"c And c <= "9"c) Or c = "/"c
                Case USE_MODE.半角
                    ' Accepts any character that takes one byte in Shift_JIS, which includes
                    ' half-width katakana.
                    Return SJIS.GetByteCount(c.ToString) = 1
            End Select
            Return True
        End Function

        Private Function fncByte(ByVal str As String) As Integer
            Return SJIS.GetByteCount(str)
        End Function

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            ' Control characters such as Backspace always pass, so deleting is never blocked.
            If e.Handled Or Char.IsControl(e.KeyChar) Then Exit Sub
            If Not fnc文字Chk(e.KeyChar, SelectionStart) Then
                e.Handled = True
            ElseIf mMaxByte > 0 Then
                ' Measures the text as it will be once the typed character replaces the selection.
                ' Example: with NnsMaxByte 4, "ab" plus "あ" makes 4 bytes and is allowed, while a
                ' second "あ" would make 6 and is refused.
                Dim strNew As String = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, e.KeyChar)
                If fncByte(strNew) > mMaxByte Then e.Handled = True
            End If
        End Sub

        ''' <summary>貼り付け等の入力：許されない文字を除き、バイト数を超える分を切る（入力中のみ）</summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' Text set by code while the box is not focused skips this filter and can break the
            ' mode or byte limit.
            If Focused Then
                Dim sb As New StringBuilder
                For Each c As Char In Text
                    If fnc文字Chk(c, sb.Length) Then
                        ' Filtering stops at the first character that would overflow, so the rest
                        ' is dropped even if shorter characters follow.
                        If mMaxByte > 0 AndAlso fncByte(sb.ToString & c) > mMaxByte Then Exit For
                        sb.Append(c)
                    End If
                Next
                If sb.ToString <> Text Then
                    Dim intPos As Integer = Math.Min(SelectionStart, sb.Length)
                    ' On the second pass the text already matches, so the TextChanged event fires
                    ' once, with the filtered text.
                    Text = sb.ToString          '再度 OnTextChanged が呼ばれる
                    SelectionStart = intPos
                    Exit Sub
                End If
            End If
            MyBase.OnTextChanged(e)
        End Sub
#End Region

#Region "フォーカス"
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)     'フォームの KeyDown ハンドラを先に通す
            ' A form KeyDown handler that sets Handled keeps Enter from moving the focus.
            If e.Handled Then Exit Sub
            If e.KeyCode = Keys.Enter And mNextFocus And Not e.Alt And Not e.Control Then
                e.Handled = True
                ' Suppressing the key press stops Enter from reaching OnKeyPress and the base text
                ' box.
                e.SuppressKeyPress = True
                Dim ctl As Control = FindForm()
                If ctl Is Nothing Then ctl = Parent
                ' Moves forward among tab stops, into nested containers and wrapping at the end;
                ' Shift is not checked, so Shift+Enter also moves forward.
                If ctl IsNot Nothing Then ctl.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            If mSelAll Then
                SelectAll()
                ' When the focus comes from a mouse press, the following mouse-up would place the
                ' caret and undo SelectAll.
                mblnMouseSel = (Control.MouseButtons <> Windows.Forms.MouseButtons.None)
            End If
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If mblnMouseSel Then
                mblnMouseSel = False
                ' SelectAll runs again only if the click left no selection, so a selection the
                ' user drags is kept.
                If SelectionLength = 0 Then SelectAll()
            End If
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>
        ''' 入力中の箱が使用不可になった時は .NET Framework と同じく次のコントロールへ移る
        ''' （Mono はフォーカスを使用不可の箱に残し、キー入力が届かなくなる）。
        ''' </summary>
        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ' ContainsFocus limits this to the box that held the focus when it was disabled.
            If Not Enabled AndAlso ContainsFocus Then
                Dim c As Control = TryCast(GetContainerControl(), Control)
                If c IsNot Nothing Then c.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            ' Running the check before MyBase means the Leave event's handlers already see the new
            ' NnsErrValue.
            sub範囲Chk()
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = &H8 Then mhndNewFocus = m.WParam     'WM_KILLFOCUS：次に入力を受けるウィンドウ
            MyBase.WndProc(m)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            mblnMouseSel = False
            sub範囲Chk()
            ' True when the box that lost the focus just before took it back, so the focus only
            ' passed through this box.
            If sBackTo IsNot Nothing AndAlso sBackTo IsNot Me AndAlso sBackTo.IsHandleCreated AndAlso sBackTo.Handle = mhndNewFocus Then
                ' 直前に入力を失った箱の LostFocus 処理が Focus() で入力を戻した（エラーの箱に留まる）。
                ' Windows では入力はその箱から出ないが、Mono は一度この箱へ移してから戻すので、
                ' 通り過ぎただけのこの箱の LostFocus 処理は起こさない。
                Exit Sub
            End If
            sBackTo = Me
            MyBase.OnLostFocus(e)
            ' The queued call runs after the current message handling ends, so sBackTo marks this
            ' box only for that span.
            BeginInvoke(New MethodInvoker(AddressOf subBackTo_Clear))
        End Sub

        Private Sub subBackTo_Clear()
            ' Clears the field only if no other box has taken it over in the meantime.
            If sBackTo Is Me Then sBackTo = Nothing
        End Sub

        ''' <summary>数値が Min～Max（Max > 0 の時）の外なら NnsErrValue = True</summary>
        Private Sub sub範囲Chk()
            Dim str As String = Text.Trim
            ' Dates are compared as numbers once the slashes are removed; "12/31" is checked as
            ' 1231.
            If mMode = USE_MODE.DATE Then str = str.Replace("/", "")
            mErrValue = False
            ' Empty or non-numeric text is never flagged. Example: with Min 1 and Max 12, "13"
            ' sets NnsErrValue True, while "" and "ab" leave it False.
            If mMaxValue > 0 AndAlso str.Length > 0 AndAlso IsNumeric(str) Then
                Dim dec As Decimal = CDec(str)
                mErrValue = (dec < mMinValue Or dec > mMaxValue)
            End If
        End Sub
#End Region

    End Class

End Namespace
