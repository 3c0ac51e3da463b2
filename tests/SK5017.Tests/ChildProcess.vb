Imports System.Threading

''' <summary>
''' The tests' child process: runs the program as it starts itself and prints and answers each
''' message box it shows, for paths that end the program with End.
''' </summary>
Public Module ChildProcess
    Public Sub Main(ByVal args As String())
        Dim watcher As New Thread(
            Sub()
                Do
                    Thread.Sleep(200)
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                            Console.WriteLine(Ui.MessageText(f, False))
                            f.BeginInvoke(New Action(AddressOf f.Close))
                        End If
                    Next
                Loop
            End Sub)
        watcher.IsBackground = True
        watcher.Start()
        SK5017.My.MyProject.Application.Run(args)
    End Sub

    ''' <summary>Copies the program's folder without the files named, runs the program there and returns what it printed.</summary>
    Public Function RunWithout(ByVal ParamArray files As String()) As String
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "sk5017-" & Guid.NewGuid().ToString("N"))
        For Each f As String In IO.Directory.GetFiles(here, "*", IO.SearchOption.AllDirectories)
            Dim rel As String = f.Substring(here.Length).TrimStart("/"c)
            If files.Contains(rel) Then Continue For
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.Combine(dir, rel)))
            IO.File.Copy(f, IO.Path.Combine(dir, rel))
        Next
        Dim psi As New ProcessStartInfo("mono", "SK5017.Tests.exe") With {.WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            If Not p.WaitForExit(60000) Then p.Kill()
            IO.Directory.Delete(dir, True)
            Return output
        End Using
    End Function
End Module
