Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' The tests' child process: runs the program as it starts itself and prints and answers each
''' message box it shows, for paths that end the program with End; or runs a scenario of the tests
''' (RunScenario) for paths that need a fresh program, an edited copy of its files or its end.
''' </summary>
Public Module ChildProcess
    Public Sub Main(ByVal args As String())
        If args.Length = 2 AndAlso args(0) = "-scenario" Then
            ' A scenario: a Shared function of the tests drives the program through Ui; what it
            ' returns (or the error it ends in) is printed.
            Dim i As Integer = args(1).LastIndexOf("."c)
            Try
                Console.WriteLine(Assembly.GetExecutingAssembly().GetType(args(1).Substring(0, i)).GetMethod(args(1).Substring(i + 1)).Invoke(Nothing, Nothing))
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
            End Try
            Console.Out.Flush()
            Environment.Exit(0)
        End If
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
        Return RunCopy(Function(rel) Not files.Contains(rel), Nothing, "")
    End Function

    ''' <summary>
    ''' Runs a scenario (a Shared function of the tests) with the program in a child process, in a
    ''' copy of the program's folder that edit (given the copy's folder) may change first; returns
    ''' what the scenario returned.
    ''' </summary>
    Public Function RunScenario(ByVal scenario As Func(Of String), Optional ByVal edit As Action(Of String) = Nothing) As String
        Dim started As Form = Ui.Main   ' the first start writes the screen definition the copy needs
        Return RunCopy(Function(rel) True, edit, "-scenario " & scenario.Method.DeclaringType.FullName & "." & scenario.Method.Name).Trim()
    End Function

    ''' <summary>Sets field n (0-based, comma-separated) of an element of a Shift_JIS XML file of folder dir.</summary>
    Public Sub SetXmlField(ByVal dir As String, ByVal file As String, ByVal element As String, ByVal n As Integer, ByVal value As String)
        file = IO.Path.Combine(dir, file)
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim text As String = Regex.Replace(IO.File.ReadAllText(file, sjis), "(?<=<" & element & ">)[^<]*",
                                           Function(m)
                                               Dim fields As String() = m.Value.Split(","c)
                                               fields(n) = value
                                               Return String.Join(",", fields)
                                           End Function)
        IO.File.WriteAllText(file, text, sjis)
    End Sub

    Private Function RunCopy(ByVal keep As Func(Of String, Boolean), ByVal edit As Action(Of String), ByVal args As String) As String
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "sk5017-" & Guid.NewGuid().ToString("N"))
        For Each f As String In IO.Directory.GetFiles(here, "*", IO.SearchOption.AllDirectories)
            Dim rel As String = f.Substring(here.Length).TrimStart("/"c)
            If Not keep(rel) Then Continue For
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.Combine(dir, rel)))
            IO.File.Copy(f, IO.Path.Combine(dir, rel))
        Next
        If edit IsNot Nothing Then edit(dir)
        Dim psi As New ProcessStartInfo("mono", ("SK5017.Tests.exe " & args).Trim()) With {.WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            If Not p.WaitForExit(60000) Then p.Kill()
            IO.Directory.Delete(dir, True)
            Return output
        End Using
    End Function
End Module
