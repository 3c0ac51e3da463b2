' Stand-in for the GrapeCity ElTabelle grid (GrapeCity.Win.ElTabelle), which no package registry
' serves. Own code, written only from the way SK5017's screens call the grid: the cell editors.
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle.Editors

    ''' <summary>How a cell shows its value and reads what is typed. The screens only copy the
    ''' editor of the default template's cell to their own cells.</summary>
    Public MustInherit Class GridEditor
        ''' <summary>The text shown for a table value.</summary>
        Friend MustOverride Function Format(ByVal value As Object) As String
        ''' <summary>True and the value when the typed text is acceptable.</summary>
        Friend MustOverride Function TryParse(ByVal text As String, ByRef value As Object) As Boolean
        ''' <summary>True when the character may be typed.</summary>
        Friend MustOverride Function Accepts(ByVal ch As Char) As Boolean
        Friend MustOverride ReadOnly Property Alignment() As HorizontalAlignment
    End Class

    ''' <summary>Numbers: shown with thousands separators, typed as digits with an optional minus
    ''' and decimal point; an empty entry is 0. The typed value is a Decimal.</summary>
    Public Class NumberEditor
        Inherits GridEditor

        Friend Overrides Function Format(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Dim d As Decimal
            If Decimal.TryParse(Convert.ToString(value, CultureInfo.CurrentCulture), NumberStyles.Number, CultureInfo.CurrentCulture, d) Then
                Return d.ToString("#,##0.##", CultureInfo.CurrentCulture)
            End If
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function

        Friend Overrides Function TryParse(ByVal text As String, ByRef value As Object) As Boolean
            Dim t As String = If(text, "").Trim()
            If t = "" Then
                value = 0D
                Return True
            End If
            Dim d As Decimal
            If Decimal.TryParse(t, NumberStyles.Number, CultureInfo.CurrentCulture, d) Then
                value = d
                Return True
            End If
            Return False
        End Function

        Friend Overrides Function Accepts(ByVal ch As Char) As Boolean
            Return Char.IsDigit(ch) OrElse ch = "-"c OrElse ch = "."c OrElse ch = ","c OrElse Char.IsControl(ch)
        End Function

        Friend Overrides ReadOnly Property Alignment() As HorizontalAlignment
            Get
                Return HorizontalAlignment.Right
            End Get
        End Property
    End Class

End Namespace
