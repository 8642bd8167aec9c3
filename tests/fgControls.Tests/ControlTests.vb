''' <summary>
''' Exercises the key filtering of fgTextBox, the mask handling of fgMaskedEdit, fgCalendar's date
''' and time properties and events, the two form scalers and fgScreenOrientation. Keys go in through
''' Ui.Type, which raises OnKeyPress and writes only the characters left unhandled, so each expected
''' text shows which keys a control swallowed. Decimal input is built from Separator, so the
''' expectations match whatever culture the tests run under.
''' </summary>
Public Class ControlTests
    ''' <summary>
    ''' The second character of 0.5 formatted in the current culture is its decimal separator, for
    ''' example a comma under a German culture.
    ''' </summary>
    Private ReadOnly Separator As String = Mid(0.5.ToString, 2, 1)

    <Fact>
    Public Sub TextBoxFiltersKeysForNumbersDecimalsAndLetters()
        Dim box As New TextBox()
        Dim fg As New fgTextBox(box)
        fg.OnlyNumber = True
        Ui.Type(box, "-1a2" & Separator & "3-")
        ' The letter, the separator and the trailing minus are refused; only the leading minus and
        ' the digits stay.
        Assert.Equal("-123", box.Text)
        box.Text = ""
        fg.OnlyDecimal = True
        Ui.Type(box, "4" & Separator & "5" & Separator & "x6")
        ' With decimals on, the first separator is kept, while the second one and the x are
        ' refused.
        Assert.Equal("4" & Separator & "56", box.Text)
        box.Text = ""
        fg.OnlyLetter = True
        Ui.Type(box, "a1B-ä" & Chr(8))
        Assert.Equal("aB", box.Text)
    End Sub

    <Fact>
    Public Sub TextBoxKeyRulesForMinusIgnoreAndDecimals()
        Dim box As New TextBox()
        Dim fg As New fgTextBox(box)
        fg.OnlyNumber = True
        fg.AllowNegative = False
        Ui.Type(box, "-7")
        ' With AllowNegative False the minus is refused; once it is True again, SelectAll lets the
        ' next keys replace 7 with -8.
        Assert.Equal("7", box.Text)
        fg.AllowNegative = True
        box.SelectAll()
        Ui.Type(box, "-8")
        Assert.Equal("-8", box.Text)
        fg.IgnoreKey(True)
        Ui.Type(box, "9")
        Assert.Equal("-8", box.Text)
        fg.IgnoreKey(False)
        fg.OnlyDecimal = True
        fg.Decimals = 3
        box.Text = "2" & Separator & "71828"
        Ui.Raise(box, "OnValidated", EventArgs.Empty)
        ' Validation brings 2.71828 to the three set decimals, formatted as F3 in the current
        ' culture.
        Assert.Equal(2.718.ToString("F3"), box.Text)
    End Sub

    <Fact>
    Public Sub MaskedEditAppliesItsMaskAndAnswersValueAndValid()
        Dim box As New TextBox()
        Dim fg As New fgMaskedEdit(box)
        fg.SetMaske = "00/99-L"
        Assert.Equal("__/__-_", box.Text)
        Assert.Contains("0 - digit required", fg.Info)
        box.SelectionStart = 0
        Ui.Type(box, "1x2")
        ' The x is refused; while a required 0 placeholder is still blank, Valid says False and
        ' Value is empty.
        Assert.Equal("12/__-_", box.Text)
        Assert.Equal("False", fg.Valid)
        Assert.Equal("", fg.Value)
        Ui.Type(box, "3")
        box.SelectionStart = 6
        Ui.Type(box, "Aa")
        Assert.Equal("12/3_-a", box.Text)
        Assert.Equal("True", fg.Valid)
        ' Value joins the filled placeholders without literals or blanks, so 12/3_-a gives 123a;
        ' the blank optional 9 does not stop Valid.
        Assert.Equal("123a", fg.Value)
        box.SelectionStart = 4
        Ui.Type(box, Chr(8))
        ' Backspace at position 4 clears the placeholder before the cursor, the 3 at position 3.
        Assert.Equal("12/__-a", box.Text)
        ' A text pasted longer than the mask is not valid.
        box.Text = "12/34-ab"
        Assert.Equal("False", fg.Valid)
        Assert.Equal("", fg.Value)
        ' A key typed on a mask's closing literal, after its last placeholder, is not written.
        fg.SetMaske = "(00)"
        box.SelectionStart = 1
        Ui.Type(box, "123")
        ' With the cursor after the opening bracket, 1 and 2 fill the two placeholders and 3 would
        ' fall on the closing bracket.
        Assert.Equal("(12)", box.Text)
    End Sub

    <Fact>
    Public Sub MaskedEditRefusesAMaskWithAnUnknownCharacter()
        Dim box As New TextBox()
        Dim fg As New fgMaskedEdit(box)
        fg.SetMaske = "00"
        ' Closes the modal window that the refused mask opens, so the next assignment does not
        ' block.
        Ui.Answer(Sub(f) f.Close())
        fg.SetMaske = "0X"
        Assert.Equal("00", fg.SetMaske)
        Assert.Equal("__", box.Text)
    End Sub

    <Fact>
    Public Sub CalendarGivesDateTimeTicksAndRaisesItsEvents()
        Dim form As New Form()
        Dim calendar As New fgCalendar(form, 5, 6, 120)
        Dim raised As New List(Of String)
        ' The sender is an Object array holding the calendar at index 0 and the event name at
        ' index 1, so each entry should read ValueChangedTrue.
        AddHandler calendar.ValueChanged, Sub(sender As Object, e As EventArgs) raised.Add(CStr(CType(sender, Object())(1)) & (CType(sender, Object())(0) Is calendar))
        calendar.Value = New Date(2024, 2, 29, 13, 45, 10).ToString()
        Assert.Equal(CStr(New Date(2024, 2, 29)), calendar.DateStr)
        Assert.Equal(New Date(2024, 2, 29, 13, 45, 10).ToLongTimeString(), calendar.TimeStr)
        calendar.TimeStr = New Date(1, 1, 1, 8, 5, 0).ToLongTimeString()
        ' TimeStr replaces only the time of day; the date set through Value stays.
        Assert.Equal(New Date(2024, 2, 29, 8, 5, 0).Ticks, calendar.Ticks)
        Assert.Equal(New String() {"ValueChangedTrue", "ValueChangedTrue"}, raised)
        ' The third constructor argument becomes the Top of the form's first control.
        Assert.Equal(6, form.Controls(0).Top)
    End Sub

    <Fact>
    Public Sub ChangeToVgaAndQvgaScaleTheForm()
        Dim form As New Form With {.ClientSize = New Drawing.Size(200, 100)}
        form.Controls.Add(New Button With {.Left = 40, .Width = 60})
        Dim vga As New fgChangeToVGA(form)
        Dim other As New Form With {.ClientSize = New Drawing.Size(200, 100)}
        other.Controls.Add(New Button With {.Left = 40, .Width = 60})
        Dim qvga As New fgChangeToQVGA(other)
        ' The VGA layout counts 96 dpi, the QVGA one 192 dpi: each is scaled by the screen's dpi over its own.
        Dim dpi As Single = form.CurrentAutoScaleDimensions.Width
        Assert.Equal(AutoScaleMode.Dpi, form.AutoScaleMode)
        ' On a 192-dpi screen, for example, Left 40 becomes 80 on this form and stays 40 on the
        ' QVGA one.
        Assert.Equal(CInt(40 * dpi / 96), form.Controls(0).Left)
        Assert.Equal(CInt(60 * dpi / 96), form.Controls(0).Width)
        Assert.Equal(AutoScaleMode.Dpi, other.AutoScaleMode)
        Assert.Equal(New Drawing.SizeF(192, 192), other.AutoScaleDimensions)
        Assert.Equal(CInt(40 * dpi / 192), other.Controls(0).Left)
        Assert.Equal(CInt(60 * dpi / 192), other.Controls(0).Width)
    End Sub

    <Fact>
    Public Sub ScreenOrientationTurnsTheScreen()
        Dim screen As New fgScreenOrientation()
        screen.ChangeOrientation(screen.ReverseLandscape)
        Assert.Equal(Microsoft.WindowsCE.Forms.ScreenOrientation.Angle270, Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation)
        screen.ChangeOrientation(screen.Portrait)
        Assert.Equal(Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0, Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation)
    End Sub
End Class
