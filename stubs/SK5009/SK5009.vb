' Stand-in for SK5009.exe, the suite's allocation-slip print program that SK5017's F11 (配分印字)
' starts and waits for. No printing here: it only records that it ran, with its command line, in
' SK5009.log beside itself.
Module SK5009
    Sub Main()
        Dim strLog As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SK5009.log")
        IO.File.AppendAllText(strLog, DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & " SK5009 " & Command() & Environment.NewLine)
    End Sub
End Module
