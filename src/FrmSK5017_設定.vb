''' <summary>
''' Settings form that, once shown, copies the header names from mFrmSK5017 with a settings suffix
''' added to the first one, sets up three function keys, then asks for a password and closes itself
''' on a mismatch. Function keys F1 to F12 pressed on the form are passed to CntFP, which raises
''' cntFkey_Down with the key number; only F1 has an action, closing the form.
''' </summary>
Public Class FrmSK5017_設定
    ''' <summary>
    ''' Indexes 1 to 24 mirror which function slots are enabled; they are filled in Shown after the
    ''' three keys are configured.
    ''' </summary>
    Dim Fkey(24) As Boolean
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    Const F実行 As Integer = 12

    Private Sub FrmSK5017_設定_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        '初期化処理
        Me.CntHP.mcntHP_Init()
        Me.CntFP.mcntFP_Init()
        Me.CntHP.mcntHP_NAME(0) = (mFrmSK5017.CntHP.mcntHP_NAME(0) & "　設定")
        For i = 1 To 9
            Me.CntHP.mcntHP_NAME(i) = (mFrmSK5017.CntHP.mcntHP_NAME(i))
        Next i
        Me.CntHP.mcntHP_Disp()
        Me.CntFP.mcntFPintF_FUNC(0) = True
        Me.CntFP.mcntFPintF_FUNC(F終了) = True
        Me.CntFP.mcntFPstrL_NAME(F終了) = ("F" & F終了)           '終了
        Me.CntFP.mcntFPstrB_NAME(F終了) = "終了"
        Me.CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        Me.CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black
        Me.CntFP.mcntFPintF_FUNC(F中止) = True
        Me.CntFP.mcntFPstrL_NAME(F中止) = ("F" & F中止)           '中止
        Me.CntFP.mcntFPstrB_NAME(F中止) = "中止"
        Me.CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        Me.CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red
        Me.CntFP.mcntFPintF_FUNC(F実行) = True
        Me.CntFP.mcntFPstrL_NAME(F実行) = ("F" & F実行)           '実行
        Me.CntFP.mcntFPstrB_NAME(F実行) = "実行"
        Me.CntFP.mcntFPcolBColor(F実行) = System.Drawing.Color.WhiteSmoke
        Me.CntFP.mcntFPcolFColor(F実行) = System.Drawing.Color.DarkGreen
        For i = 1 To 24
            Fkey(i) = Me.CntFP.mcntFPintF_FUNC(i)
        Next i
        Me.CntFP.cntsubFP_Disp(1)
        sub処理開始()
    End Sub

    Private Sub FrmSK5017_設定_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Keys.F1 is 112, so subtracting 111 maps F1 to 1 and F12 to 12, matching the F終了, F中止
            ' and F実行 numbers.
            Me.CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        'マウスアクション対応
        Select Case e
            Case F終了
                Me.Close()
            Case F中止
            Case F実行
        End Select

    End Sub
    Private Sub sub処理開始()
        ' Runs at the end of Shown, so the form is already visible while the modal password dialog
        ' is up; any value other than the super password closes the form.
        gobjPassWord.ShowDialog()
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If

    End Sub
End Class
