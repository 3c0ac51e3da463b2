Namespace Frmプリント範囲

    ''' <summary>
    ''' The suite's print-range screen. No job of this program opens it: the program keeps its screen
    ''' definition in the structures below and reaches the selection dialogs through it.
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits Form

        ''' <summary>One input item of the screen definition.</summary>
        Public Structure 項目
            ''' <summary>
            ''' 項目 and チェックボックス項目 are plain value types, so assigning one to another variable copies
            ''' every field, strings included by reference.
            ''' </summary>
            Dim mstrName As String
            Dim mintFlag As Integer
            Dim mintKey As Integer
            Dim mintPosX As Integer
            Dim mintPosY As Integer
            Dim mintIndex As Integer
            Dim mintTabStop As Integer
            Dim mintHome As Integer
            Dim mintOrder As Integer
            Dim mintNoteFlag As Integer
            Dim mstrNoteContents As String
            Dim mintToTxtFlag As Integer
            Dim mlngInitFrom As Long
            Dim mlngInitTo As Long
            Dim mstrInitFrom As String
            Dim mstrInitTo As String
            ''' <summary>
            ''' NnsTextBox.NnsMaxByte, the closest matching setting, is a Short and treats 0 as no
            ''' byte limit.
            ''' </summary>
            Dim mintNnsMaxByte As Integer
            Dim mintCopyFlag As Integer
            Dim mstrMemo1 As String
            Dim mstrMemo2 As String
        End Structure

        ''' <summary>A group of check boxes or radio buttons of the screen definition.</summary>
        Public Structure チェックボックス項目
            ''' <summary>
            ''' Slots 1 to 6 repeat the same five fields (flag, X, Y, name, checked), so one group
            ''' describes at most six boxes.
            ''' </summary>
            Dim mintFlag As Integer
            Dim mstrGbxNm As String
            Dim mintLocationX As Integer
            Dim mintLocationY As Integer
            Dim mintSizeWidth As Integer
            Dim mintSizeHeight As Integer
            Dim mblnchkNm1Flag As Boolean
            Dim mintchkNm1_X As Integer
            Dim mintchkNm1_Y As Integer
            Dim mstrchkNm1 As String
            Dim mblnchkNm1_Chk As Boolean
            Dim mblnchkNm2Flag As Boolean
            Dim mintchkNm2_X As Integer
            Dim mintchkNm2_Y As Integer
            Dim mstrchkNm2 As String
            Dim mblnchkNm2_Chk As Boolean
            Dim mblnchkNm3Flag As Boolean
            Dim mintchkNm3_X As Integer
            Dim mintchkNm3_Y As Integer
            Dim mstrchkNm3 As String
            Dim mblnchkNm3_Chk As Boolean
            Dim mblnchkNm4Flag As Boolean
            Dim mintchkNm4_X As Integer
            Dim mintchkNm4_Y As Integer
            Dim mstrchkNm4 As String
            Dim mblnchkNm4_Chk As Boolean
            Dim mblnchkNm5Flag As Boolean
            Dim mintchkNm5_X As Integer
            Dim mintchkNm5_Y As Integer
            Dim mstrchkNm5 As String
            Dim mblnchkNm5_Chk As Boolean
            Dim mblnchkNm6Flag As Boolean
            Dim mintchkNm6_X As Integer
            Dim mintchkNm6_Y As Integer
            Dim mstrchkNm6 As String
            Dim mblnchkNm6_Chk As Boolean
        End Structure

        ''' <summary>One comma-separated entry of the command line.</summary>
        Public Structure Command項目
            ''' <summary>
            ''' Holds one entry of the comma-split command line as text; the field name is kept
            ''' exactly as written.
            ''' </summary>
            Dim mstrConnand As String
        End Structure

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        ''' <summary>
        ''' Each print-range form creates its own instance of each selection dialog, and closing a
        ''' shown dialog only hides it. The store dialog's earlier result therefore survives between
        ''' showings, and its OnVisibleChanged uses that result to check the stores again.
        ''' </summary>
        Public gFrm店舗選択 As New Frm店舗選択.mFrm店舗選択
        Public gFrm部門選択 As New Frm部門選択.mFrm部門選択
        ''' <summary>
        ''' The brand dialog reads its own gobjcommDB for the connection and company code, so that
        ''' field must be set before the dialog is shown.
        ''' </summary>
        Public gFrmメーカー選択 As New Frmメーカー選択.mFrmメーカー選択

    End Class

End Namespace
