<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the forms as the program and a person would: handlers are called as their events call
''' them, and modal forms are answered from a timer once they show.
''' </summary>
Module TestForms

    ''' <summary>
    ''' Joins the lines with CRLF and adds a trailing CRLF. The file goes to a shared temp "subs"
    ''' folder and overwrites any earlier file of the same name.
    ''' </summary>
    Public Function SubFile(ByVal name As String, ByVal ParamArray lines As String()) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "subs")
        IO.Directory.CreateDirectory(folder)
        Dim path As String = IO.Path.Combine(folder, name)
        IO.File.WriteAllText(path, String.Join(vbCrLf, lines) & vbCrLf)
        Return path
    End Function

    Public Function NewPlayer() As frmMain
        Dim frm As New frmMain
        frm.Show()
        Return frm
    End Function

    Public Sub Handle(ByVal frm As Form, ByVal handler As String, ByVal e As EventArgs)
        ' Invokes a private handler with the form itself as the sender, as its event would.
        frm.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {frm, e})
    End Sub

    Public Function Drag(ByVal frm As frmMain, ByVal handler As String, ByVal data As DataObject) As DragEventArgs
        ' The event starts with Effect set to None, so a test sees only the effect the handler
        ' sets.
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Handle(frm, handler, e)
        Return e
    End Function

    Public Function DropFile(ByVal frm As frmMain, ByVal handler As String, ByVal path As String) As DragEventArgs
        Return Drag(frm, handler, New DataObject(DataFormats.FileDrop, New String() {path}))
    End Function

    ''' <summary>
    ''' Pumps messages every 10 ms so form timers can fire, and throws TimeoutException after 5 s.
    ''' </summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do Until done()
            If watch.ElapsedMilliseconds > 5000 Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Polls every 100 ms for the first open form that matches. It stops the timer before
    ''' answering, so the answer runs once, from inside the modal loop that shows the form.
    ''' </summary>
    Public Sub WhenShown(ByVal match As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(match)
                                 If frm IsNot Nothing AndAlso frm.Visible Then
                                     tmr.Stop()
                                     answer(frm)
                                 End If
                             End Sub
        tmr.Start()
    End Sub
End Module
