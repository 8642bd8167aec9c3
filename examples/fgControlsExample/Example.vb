' Opens the folder chooser, then the file chooser in the chosen folder, and prints each choice;
' then a form with fgTextBox (numbers), fgMaskedEdit (a date mask) and fgCalendar, whose label
' shows the mask's Value and Valid and the calendar's date, time and last event.
Module Example
    WithEvents Calendar As fgCalendar
    Dim Info As Label

    Sub Main(ByVal args As String())
        Dim folders As New fgDirChooser()
        Dim chosen As Boolean = folders.ShowDialog(IO.Directory.GetCurrentDirectory())
        Console.WriteLine("folder: " & chosen & ", " & folders.SelectedDir)
        Dim files As New fgFileChooser()
        files.SearchPattern = "*.exe;*.dll"
        files.HaederNames("File", "", "")
        chosen = files.ShowDialog(folders.SelectedDir)
        Console.WriteLine("files: " & chosen & ", " & files.SelectedCount())
        For i As Integer = 0 To files.SelectedCount() - 1
            Console.WriteLine("  " & files.SelectedItem(i))
        Next

        Dim form As New Form With {.Text = "fgControls", .ClientSize = New Drawing.Size(240, 200)}
        Dim number As New TextBox With {.Left = 5, .Top = 5, .Width = 100}
        Dim masked As New TextBox With {.Left = 5, .Top = 35, .Width = 100}
        Info = New Label With {.Left = 5, .Top = 95, .Width = 230, .Height = 100}
        form.Controls.AddRange(New Control() {number, masked, Info})
        Dim numbers As New fgTextBox(number)
        numbers.OnlyNumber = True
        Dim mask As New fgMaskedEdit(masked)
        mask.SetMaske = "00.00.0000"
        Calendar = New fgCalendar(form, 5, 65, 150)
        AddHandler masked.TextChanged, Sub() Show("mask: Value " & mask.Value & ", Valid " & mask.Valid)
        Dim vga As New fgChangeToVGA(form)
        Application.Run(form)
    End Sub

    Sub Show(ByVal text As String)
        Info.Text = text & vbNewLine & "calendar: " & Calendar.DateStr & " " & Calendar.TimeStr & vbNewLine & Calendar.Ticks
        Console.WriteLine(Info.Text.Replace(vbNewLine, "; "))
    End Sub

    Sub Calendar_Event(ByVal sender As Object, ByVal e As EventArgs) Handles Calendar.ValueChanged, Calendar.GotFocus
        Show("calendar event: " & sender(1))
    End Sub
End Module
