Namespace Frm部門選択

    ''' <summary>
    ''' The suite's item (部門) selection. No job of this program opens it; the program only reads
    ''' its result, which stays empty.
    ''' </summary>
    Public Class mFrm部門選択
        Inherits Form

        Public Structure BUMON_SET
            Dim intCd As Integer
            Dim blnBSEL As Boolean
        End Structure

        Public mudtBUMON_SET() As BUMON_SET = New BUMON_SET() {}
        Public mintBumon_Max As Integer

    End Class

End Namespace
