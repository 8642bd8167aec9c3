' Plays the user at the choosers' dialogs: each step runs on the next modal window that is open.
Public Module Ui
    Public Sub Answer(ByVal ParamArray steps As Action(Of Form)())
        ' Steps run in order, one for each tick that finds a modal form.
        Dim queue As New Queue(Of Action(Of Form))(steps)
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing inside ShowDialog's
        ' modal loop.
        Dim timer As New Timer With {.Interval = 150}
        AddHandler timer.Tick, Sub()
                                   ' The last open modal, visible form is the dialog to act on;
                                   ' while there is none, the tick does nothing.
                                   Dim form As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If form Is Nothing Then Return
                                   ' The timer stops only on a tick that finds a modal form and no
                                   ' steps left.
                                   If queue.Count = 0 Then timer.Stop() : Return
                                   queue.Dequeue()(form)
                               End Sub
        timer.Start()
    End Sub

    Public Function Find(Of T As Control)(ByVal parent As Control) As T
        Return parent.Controls.OfType(Of T)().First()
    End Function

    Public Sub Click(ByVal form As Form, ByVal text As String)
        form.Menu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = text).PerformClick()
    End Sub

    Public Sub Type(ByVal box As TextBox, ByVal keys As String)
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            Raise(box, "OnKeyPress", e)
            ' As a text box does by default, an unhandled key replaces the selection; Handled
            ' means the control refused the key.
            If Not e.Handled Then box.SelectedText = c
        Next
    End Sub

    ' Raises a control's event as Windows Forms does, through its protected On<Event> method.
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    Public Function Folder(ByVal ParamArray files As String()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "fgControls" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(path, "Sub"))
        For Each f As String In files
            ' Each file gets 1024 characters per character of its name, so a.txt holds 5120.
            IO.File.WriteAllText(IO.Path.Combine(path, f), New String("x"c, f.Length * 1024))
        Next
        Return path
    End Function
End Module
