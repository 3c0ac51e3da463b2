Imports System.Threading

''' <summary>
''' Runs the program once per test process, as it starts itself (My.Application on its own STA
''' thread), and lets the tests act on its screens on that thread, answer its modal dialogs and
''' press its keys.
''' </summary>
Public Module Ui
    Private mMain As SK5017.mFrmSK5017
    Private ReadOnly mLock As New Object

    ''' <summary>The running main screen; starts the program on first use.</summary>
    Public ReadOnly Property Main As SK5017.mFrmSK5017
        Get
            SyncLock mLock
                If mMain Is Nothing Then
                    Dim t As New Thread(Sub() SK5017.My.MyProject.Application.Run(New String() {}))
                    t.SetApartmentState(ApartmentState.STA)
                    t.IsBackground = True
                    t.Start()
                    Dim until As Date = Now.AddSeconds(60)
                    ' Shown ends by turning on the operator key (13).
                    While mMain Is Nothing OrElse Not mMain.IsHandleCreated OrElse Not CType(mMain.Invoke(Function() mMain.CntFP.mcntFPintF_FUNC(13)), Boolean)
                        If Now > until Then Throw New TimeoutException("main screen did not start")
                        Thread.Sleep(100)
                        mMain = Application.OpenForms.OfType(Of SK5017.mFrmSK5017)().FirstOrDefault()
                    End While
                    Wait()
                End If
                Return mMain
            End SyncLock
        End Get
    End Property

    ''' <summary>Runs f on the program's thread and returns its result.</summary>
    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Main.Invoke(f), T)
    End Function

    Public Sub Run(ByVal a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>Starts a on the program's thread without waiting (for what opens a modal dialog).</summary>
    Public Sub Post(ByVal a As Action)
        Main.BeginInvoke(a)
    End Sub

    ''' <summary>Lets the program handle what is queued.</summary>
    Public Sub Wait()
        For i As Integer = 1 To 3
            Thread.Sleep(50)
            mMain.Invoke(New Action(AddressOf Application.DoEvents))
        Next
    End Sub

    ''' <summary>Waits for an open form that matches, on top of the others.</summary>
    Public Function WaitForm(ByVal match As Func(Of Form, Boolean), Optional ByVal seconds As Integer = 20) As Form
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            Dim f As Form = Run(Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso match(x)))
            If f IsNot Nothing Then Return f
            If Now > until Then
                Throw New TimeoutException("no such form opened; open: " & Run(Function() String.Join(",", Application.OpenForms.Cast(Of Form)().Select(Function(x) x.GetType().Name & "/" & x.Text & "/" & x.Visible))))
            End If
            Thread.Sleep(100)
        Loop
    End Function

    Public Function WaitForm(Of T As Form)(Optional ByVal seconds As Integer = 20) As T
        Return CType(WaitForm(Function(f) TypeOf f Is T, seconds), T)
    End Function

    ''' <summary>Waits until the form is hidden or disposed, then lets the program settle.</summary>
    Public Sub WaitClosed(ByVal f As Form, Optional ByVal seconds As Integer = 20)
        Dim until As Date = Now.AddSeconds(seconds)
        While Run(Function() f.Visible AndAlso Not f.IsDisposed)
            If Now > until Then Throw New TimeoutException(f.Name & " did not close")
            Thread.Sleep(100)
        End While
        Wait()
    End Sub

    ''' <summary>The text of a message box (Mono draws it itself), or else the form's own Text.</summary>
    Public Function MessageText(ByVal f As Form, Optional ByVal onProgram As Boolean = True) As String
        Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi Is Nothing Then Return f.Text
        Return If(onProgram, Run(Function() CStr(fi.GetValue(f))), CStr(fi.GetValue(f)))
    End Function

    ''' <summary>Waits for a message box, returns its text and answers it with the given button.</summary>
    Public Function AnswerMessage(Optional ByVal answer As DialogResult = DialogResult.OK) As String
        Dim f As Form = WaitForm(Function(x) x.GetType().Name = "MessageBoxForm")
        Dim text As String = MessageText(f)
        Run(Sub()
                f.DialogResult = answer
                f.Close()
            End Sub)
        WaitClosed(f)
        Return text
    End Function

    ''' <summary>
    ''' Presses a key (with Keys.Shift: Shift is held around it) on the focused control of a form,
    ''' as the keyboard would: the control's key handling, the form's KeyPreview and key handlers.
    ''' With wait False the key is only queued (for keys that open a modal screen).
    ''' </summary>
    Public Sub Press(ByVal target As Form, ByVal key As Keys, Optional ByVal wait As Boolean = True)
        Dim a As New Action(Sub()
                                Dim c As Control = target
                                While TypeOf c Is ContainerControl AndAlso CType(c, ContainerControl).ActiveControl IsNot Nothing
                                    c = CType(c, ContainerControl).ActiveControl
                                End While
                                Dim shift As Boolean = (key And Keys.Shift) = Keys.Shift
                                If shift Then SendKey(c, &H100, Keys.ShiftKey)
                                SendKey(c, &H100, key And Keys.KeyCode)
                                SendKey(c, &H101, key And Keys.KeyCode)
                                If shift Then SendKey(c, &H101, Keys.ShiftKey)
                            End Sub)
        Act(a, wait)
    End Sub

    ''' <summary>Runs a on the program's thread and lets it settle, or with wait False only queues it.</summary>
    Public Sub Act(ByVal a As Action, ByVal wait As Boolean)
        If wait Then
            Run(a)
            Ui.Wait()
        Else
            Post(a)
        End If
    End Sub

    Private Sub SendKey(ByVal c As Control, ByVal msg As Integer, ByVal key As Keys)
        If c.IsDisposed Then Exit Sub
        Dim m As Message = Message.Create(c.Handle, msg, New IntPtr(CInt(key)), IntPtr.Zero)
        If msg = &H100 AndAlso c.PreProcessMessage(m) Then Exit Sub
        Send(c, m)
    End Sub

    ''' <summary>Hands a window message to a control as Windows would deliver it.</summary>
    Public Sub Send(ByVal c As Control, ByVal m As Message)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {m})
    End Sub

    ''' <summary>Puts the focus in a box and types text into it.</summary>
    Public Sub Type(ByVal box As TextBox, ByVal text As String)
        Run(Sub()
                box.Focus()
                box.Text = text
            End Sub)
    End Sub
End Module

''' <summary>Mouse clicks and the search steps the result-screen tests share.</summary>
Public Module Screens
    ''' <summary>Clicks a control with the left button (its Click and MouseClick handlers run).</summary>
    Public Sub Click(ByVal c As Control, Optional ByVal wait As Boolean = True)
        Dim a As New Action(Sub()
                                For Each msg As Integer In {&H201, &H202}
                                    Ui.Send(c, Message.Create(c.Handle, msg, New IntPtr(1), New IntPtr(5 << 16 Or 5)))
                                Next
                            End Sub)
        Ui.Act(a, wait)
    End Sub

    ''' <summary>Chooses store groups in the store selection dialog (a click on the store label).</summary>
    Public Sub ChooseGroups(ByVal ParamArray groups As Integer())
        Click(Ui.Main.lbl店舗, False)
        Dim d As Form = Ui.WaitForm(Of Frm店舗選択.mFrm店舗選択)()
        Ui.Run(Sub()
                   Dim lst As CheckedListBox = d.Controls.OfType(Of CheckedListBox)().First(Function(c) c.Name = "lstGroup")
                   For i As Integer = 0 To lst.Items.Count - 1
                       Dim item As String = lst.Items(i).ToString()
                       lst.SetItemChecked(i, groups.Any(Function(g) item.StartsWith(g.ToString())))
                   Next
                   d.Controls.OfType(Of Button)().First(Function(c) c.Name = "btnOK").PerformClick()
               End Sub)
        Ui.WaitClosed(d)
    End Sub

    ''' <summary>Types brand and part number on the main screen, presses F12 and waits for the result screen.</summary>
    Public Function Show(Of T As Form)(ByVal brand As String, ByVal part As String) As T
        Dim m = Ui.Main
        Ui.Type(m.txtブランドFrom, brand)
        Ui.Press(m, Keys.Enter)
        Ui.Type(m.txt品番From, part)
        Ui.Press(m, Keys.Enter)
        Ui.Press(m, Keys.F12, False)
        Return Ui.WaitForm(Of T)(60)
    End Function

    ''' <summary>The rows a grid shows: store code, then each column's value.</summary>
    Public Function Rows(ByVal grid As GrapeCity.Win.ElTabelle.MultiRowSheet) As DataTable
        Dim until As Date = Now.AddSeconds(60)
        Do
            Dim t As DataTable = Ui.Run(Function() If(grid.DataSource Is Nothing OrElse Application.OpenForms.OfType(Of Frm集計明細.mFrm集計明細)().Any(Function(f) f.Visible),
                                                    Nothing, CType(grid.DataSource, DataTable).Copy()))
            If t IsNot Nothing Then Return t
            If Now > until Then Throw New TimeoutException("grid not filled")
            Threading.Thread.Sleep(100)
        Loop
    End Function
End Module

''' <summary>Grid work as a user does it: a click on a cell, typing a value into a cell.</summary>
Public Module Grids
    ''' <summary>Clicks a cell of a grid (its CellClick handlers run).</summary>
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal row As Integer, ByVal col As Integer, Optional ByVal wait As Boolean = True)
        Dim a As New Action(Sub()
                                Dim r As Drawing.Rectangle = grid.GetCellDisplayRectangle(col, row, False)
                                Dim xy As New IntPtr((r.Y + r.Height \ 2) << 16 Or (r.X + r.Width \ 2))
                                For Each msg As Integer In {&H201, &H202}
                                    Ui.Send(grid, Message.Create(grid.Handle, msg, New IntPtr(If(msg = &H201, 1, 0)), xy))
                                Next
                            End Sub)
        Ui.Act(a, wait)
    End Sub

    ''' <summary>Types a value into a cell and leaves it (the grid's edit checks run).</summary>
    Public Sub EditCell(ByVal grid As DataGridView, ByVal row As Integer, ByVal col As Integer, ByVal value As String, Optional ByVal wait As Boolean = True)
        Dim a As New Action(Sub()
                                grid.Focus()
                                grid.CurrentCell = grid(col, row)
                                grid.BeginEdit(True)
                                grid.EditingControl.Text = value
                                grid.EndEdit()
                            End Sub)
        Ui.Act(a, wait)
    End Sub
End Module

''' <summary>Reads the database through the program's own open connection, on its thread.</summary>
Public Module Db
    Public Function Table(ByVal sql As String) As DataTable
        Return Ui.Run(Function()
                          Dim t As New DataTable
                          Call New System.Data.OracleClient.OracleDataAdapter(New System.Data.OracleClient.OracleCommand(sql, SK5017.gobjCommDB.mcnnMate)).Fill(t)
                          Return t
                      End Function)
    End Function

    Public Function Scalar(ByVal sql As String) As Integer
        Return CInt(Table(sql).Rows(0)(0))
    End Function
End Module
