Module SK5009
    Sub Main()
    End Sub
End Module
