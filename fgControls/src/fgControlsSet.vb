' Wraps WinForms controls to add input rules and simple property pass-throughs. fgTextBox takes a
' caller's TextBox and filters keystrokes in its KeyPress handler by one of three mutually
' exclusive modes: integer, decimal or letters. It also reformats decimals when the box is
' validated. fgMaskedEdit turns a caller's TextBox into a fixed-length mask editor; SetMaske must
' be set first, which fills the text with "_" placeholders and literal separators, and every later
' keystroke rewrites single characters in place. fgCalendar creates its own DateTimePicker, adds
' it to a given container and re-raises its value and focus events, and each class disposes the
' control it wraps.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms

#Region " fgTextBox wrapper "

''' <summary>
''' Holds a reference to a TextBox created elsewhere; layout properties read and write that control
''' directly, while the filter flags only take effect through the KeyPress, KeyDown and Validated
''' handlers below.
''' </summary>
Public Class fgTextBox
    Implements IDisposable

#Region "Controls"
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to the passed TextBox as soon as the
    ''' constructor assigns it.
    ''' </summary>
    WithEvents Ctrl As TextBox

#End Region

#Region "Variablen"
    ''' <summary>
    ''' When True, KeyPress rejects every character and KeyDown swallows Delete, whatever input mode
    ''' is set.
    ''' </summary>
    Private boIgnoreKey As Boolean = False
    ''' <summary>
    ''' At most one of these three mode flags is True at a time, since each mode property's setter
    ''' clears the other two; with all three False any character is accepted.
    ''' </summary>
    Private boOnlyNumber As Boolean = False
    Private boOnlyLetter As Boolean = False
    Private boOnlyDecimal As Boolean = False
    Private boAllowNegative As Boolean = True
    ''' <summary>
    ''' Digits after the separator used by Format_Decimal on validation; only used when OnlyDecimal
    ''' is True.
    ''' </summary>
    Private intDecimals As Integer = 2
    ''' <summary>
    ''' Derives the current culture's decimal separator by formatting 0.5 and taking its second
    ''' character: "0.5" yields "." and "0,5" yields ",".
    ''' </summary>
    Private Decimaltrennzeichen As Char = CChar(Mid(0.5.ToString, 2, 1))

    ''' <summary>
    ''' Size and position captured once in the constructor and restored by the Dock setter for any
    ''' style but Fill.
    ''' </summary>
    Dim OrigHeight As Integer
    Dim OrigWidth As Integer
    Dim OrigTop As Integer
    Dim OrigLeft As Integer

    ''' <summary>
    ''' Public copies of enum values filled in the constructor; TextAlignment compares against
    ''' alCenter and alRight.
    ''' </summary>
    Public alCenter As HorizontalAlignment
    Public alLeft As HorizontalAlignment
    Public alRight As HorizontalAlignment

    Public ScrollBarBoth As ScrollBars
    Public ScrollBarHorizontal As ScrollBars
    Public ScrollBarNone As ScrollBars
    Public ScrollBarVertical As ScrollBars
#End Region

#Region "Methoden und Prozeduren"
    ''' <summary>
    ''' Takes a TextBox that already exists and records its geometry at that moment; later changes
    ''' through Height, Width, Top or Left do not update the saved values.
    ''' </summary>
    Sub New(ByVal Target As TextBox)
        MyBase.New()
        'Steuerelement initialisieren
        Ctrl = Target
        'Original-Größe sichern
        OrigHeight = Ctrl.Height
        OrigWidth = Ctrl.Width
        OrigTop = Ctrl.Top
        OrigLeft = Ctrl.Left
        'Constanten abfüllen
        alCenter = HorizontalAlignment.Center
        alLeft = HorizontalAlignment.Left
        alRight = HorizontalAlignment.Right

        ScrollBarBoth = ScrollBars.Both
        ScrollBarHorizontal = ScrollBars.Horizontal
        ScrollBarNone = ScrollBars.None
        ScrollBarVertical = ScrollBars.Vertical
    End Sub

    ''' <summary>
    ''' Rejects a keystroke by setting e.Handled to True; digits 48 to 57 skip the Select entirely
    ''' and stay accepted. For example, with negatives allowed and the caret at 0 a "-" is accepted,
    ''' while with the caret at 3 and no selection it is rejected.
    ''' </summary>
    Private Sub Check_NumericKey(ByVal sender As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, Optional ByVal bAllowDecimal As Boolean = True, Optional ByVal bAllowNegative As Boolean = True)
        'check input character requierement
        Dim curTextBox As TextBox = sender
        Dim nKeyAsc As Integer = Asc(e.KeyChar)
        If (nKeyAsc < 48 OrElse nKeyAsc > 57) Then
            'all numeric keys are valid
            Select Case nKeyAsc
                ' Keys.Back is 8 and Keys.Enter is 13, the same codes KeyPress reports for these
                ' keys, so they pass unchanged.
                Case CInt(System.Windows.Forms.Keys.Back)
                    'backspace, enter and delete is valid
                Case CInt(System.Windows.Forms.Keys.Enter)
                    'backspace, enter and delete is valid
                Case 45 'Asc("-")

                    ' Rejected first and re-allowed only if negatives are permitted and the sign
                    ' would land at the start, either because the caret is at 0 or because the
                    ' whole text is selected and will be replaced.
                    e.Handled = True
                    'minus key is pressed
                    If bAllowNegative Then
                        If curTextBox.SelectionStart = 0 OrElse curTextBox.SelectionLength = curTextBox.TextLength Then 'replace all text
                            'minus sign in the first of text
                            e.Handled = False
                        End If
                    End If
                ' Matches the culture separator found at construction; in decimal mode only the
                ' first separator is accepted, and the check looks at the whole text rather than
                ' the selection.
                Case Asc(Decimaltrennzeichen)
                    'decimal separator
                    If bAllowDecimal Then
                        If curTextBox.Text.IndexOf(Decimaltrennzeichen) >= 0 Then
                            'decimal separator already in string
                            e.Handled = True
                        End If
                    Else
                        e.Handled = True
                    End If
                ' Letters, spaces, punctuation and all other control characters are rejected.
                Case Else
                    e.Handled = True
            End Select
        End If
        curTextBox = Nothing
    End Sub

    ''' <summary>
    ''' Reformats only in decimal mode: CDbl parses the text with the current culture and the "F"
    ''' format pads or rounds to nDecimals places, so with 2 decimals "7" becomes "7.00" and
    ''' "3.14159" becomes "3.14" under a culture using a point. Text that CDbl cannot parse throws,
    ''' which Ctrl_Validated catches.
    ''' </summary>
    Private Function Format_Decimal(ByVal sValue As String, Optional ByVal nDecimals As Integer = 2) As String
        If boOnlyDecimal Then
            Return CDbl(sValue).ToString("F" & nDecimals.ToString)
        Else
            Return sValue
        End If
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Geometry properties act on the live control and do not touch the sizes saved for Dock.
    ''' </summary>
    Public Property Height() As Integer
        Get
            Return Ctrl.Height
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Height = Value
        End Set
    End Property
    Public Property Width() As Integer
        Get
            Return Ctrl.Width
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Width = Value
        End Set
    End Property
    Public Property Top() As Integer
        Get
            Return Ctrl.Top
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Top = Value
        End Set
    End Property
    Public Property Left() As Integer
        Get
            Return Ctrl.Left
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Left = Value
        End Set
    End Property

    Public Property AllowNegative() As Boolean
        Get
            Return boAllowNegative
        End Get
        Set(ByVal value As Boolean)
            boAllowNegative = value
        End Set
    End Property

    Public Property Decimals() As Integer
        Get
            Return intDecimals
        End Get
        Set(ByVal value As Integer)
            intDecimals = value
        End Set
    End Property
    ''' <summary>
    ''' Setting any of the three mode properties clears the other two, so assigning False to one of
    ''' them turns every filter off.
    ''' </summary>
    Public Property OnlyDecimal() As Boolean
        Get
            Return boOnlyDecimal
        End Get
        Set(ByVal value As Boolean)
            boOnlyDecimal = value
            boOnlyNumber = False
            boOnlyLetter = False
        End Set
    End Property
    Public Property OnlyNumber() As Boolean
        Get
            Return boOnlyNumber
        End Get
        Set(ByVal value As Boolean)
            boOnlyDecimal = False
            boOnlyNumber = value
            boOnlyLetter = False
        End Set
    End Property
    Public Property OnlyLetter() As Boolean
        Get
            Return boOnlyLetter
        End Get
        Set(ByVal value As Boolean)
            boOnlyDecimal = False
            boOnlyNumber = False
            boOnlyLetter = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the wrapped TextBox for code that needs members this class does not forward.
    ''' </summary>
    Public ReadOnly Property ControlRef() As Control
        Get
            Return Ctrl
        End Get
    End Property
    Public Property [ReadOnly]() As Boolean
        Get
            Return Ctrl.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Ctrl.ReadOnly = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return Ctrl.Text
        End Get
        Set(ByVal Value As String)
            Ctrl.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Center or Right also switches the box to Multiline; choosing Left afterwards leaves
    ''' Multiline as it is.
    ''' </summary>
    Public Property TextAlignment() As HorizontalAlignment
        Get
            Return Ctrl.TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            Ctrl.TextAlign = Value
            If Value = alCenter Or Value = alRight Then Ctrl.Multiline = True
        End Set
    End Property
    Public Property Multiline() As Boolean
        Get
            Return Ctrl.Multiline()
        End Get
        Set(ByVal Value As Boolean)
            Ctrl.Multiline = Value
        End Set
    End Property
    Public Property ScrollBar() As ScrollBars
        Get
            Return Ctrl.ScrollBars
        End Get
        Set(ByVal Value As ScrollBars)
            Ctrl.ScrollBars = Value
        End Set
    End Property
    Public Property MaxLength() As Integer
        Get
            Return Ctrl.maxLength
        End Get
        Set(ByVal Value As Integer)
            Ctrl.maxLength = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only switch for boIgnoreKey; there is no getter.
    ''' </summary>
    Public Sub IgnoreKey(ByVal Value As Boolean)
        boIgnoreKey = Value
    End Sub
    Public Property BorderStyle() As Integer
        'Border-Typ gibt folgende Werte zurück:
        '   None = 0
        'FixedSingle = 1
        'Fixed3D     = 2
        Get
            Return CInt(Ctrl.BorderStyle)
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 0 to 2 are dropped silently instead of being cast to an undefined
            ' BorderStyle, so the border stays unchanged.
            If (Value >= System.Windows.Forms.BorderStyle.None) And (Value <= System.Windows.Forms.BorderStyle.Fixed3D) Then
                Ctrl.BorderStyle = CType(Value, System.Windows.Forms.BorderStyle)
            End If
        End Set
    End Property
    Public Property BackColor() As System.Drawing.Color
        Get
            Return Ctrl.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Ctrl.BackColor = Value
        End Set
    End Property
    Public Property ForeColor() As System.Drawing.Color
        Get
            Return Ctrl.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Ctrl.ForeColor = Value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return Ctrl.Visible
        End Get
        Set(ByVal Value As Boolean)
            Ctrl.Visible = Value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return Ctrl.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Ctrl.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Takes the DockStyle as an integer. For every style but Fill, size and position are reset to
    ''' those captured in the constructor, so undocking, for instance back to None, returns the box
    ''' to where it was created and discards any resizing done since.
    ''' </summary>
    Public Property Dock() As Integer
        Get
            Return CInt(Ctrl.Dock)
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Dock = CType(Value, DockStyle)
            If Value <> DockStyle.Fill Then
                Ctrl.Height = OrigHeight
                Ctrl.Width = OrigWidth
                Ctrl.Top = OrigTop
                Ctrl.Left = OrigLeft
            End If
        End Set
    End Property
    Public Property Wrap() As Boolean
        Get
            Return Ctrl.WordWrap
        End Get
        Set(ByVal Value As Boolean)
            Ctrl.WordWrap = Value
        End Set
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' Checks in fixed order: IgnoreKey first, then integer, decimal and letter modes. Integer mode
    ''' calls Check_NumericKey with decimals off, decimal mode with them on, and both pass the
    ''' current AllowNegative.
    ''' </summary>
    Private Sub Ctrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ctrl.KeyPress
        If Not boIgnoreKey Then
            If boOnlyNumber Then
                Check_NumericKey(Ctrl, e, False, AllowNegative) 'Nur Ganzzahl
            Else
                If boOnlyDecimal Then
                    Check_NumericKey(Ctrl, e, True, AllowNegative) 'beliebig mit Dezimalstellen
                Else
                    If boOnlyLetter Then
                        ' Only ASCII A to Z (65 to 90) and a to z (97 to 122) pass, so accented
                        ' letters, digits, spaces and Backspace are rejected in letter mode.
                        If (Asc(e.KeyChar) > 64 And Asc(e.KeyChar) < 91) Or (Asc(e.KeyChar) > 96 And Asc(e.KeyChar) < 123) Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    Else
                        e.Handled = False
                    End If
                End If
            End If
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Delete produces no character and never reaches KeyPress, so it is blocked here to keep the
    ''' text unchanged while keys are ignored.
    ''' </summary>
    Private Sub Ctrl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Ctrl.KeyDown
        If boIgnoreKey Then
            If e.KeyCode = Keys.Delete Then e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs after validation when focus leaves; a parse error from Format_Decimal, such as for
    ''' empty or non-numeric text, is swallowed and leaves the text as typed.
    ''' </summary>
    Private Sub Ctrl_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles Ctrl.Validated
        Try
            Ctrl.Text = Format_Decimal(Ctrl.Text, intDecimals)
        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Disposes the TextBox handed to the constructor, so the caller's control cannot be used
    ''' afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Ctrl IsNot Nothing Then Ctrl.Dispose()

    End Sub
End Class

#End Region

#Region " fgMaskedEdit wrapper "

''' <summary>
''' The text always has one character per mask position: "_" for unfilled positions and the literal
''' itself at "/-.()" positions. Keystrokes overwrite single characters rather than insert.
''' </summary>
Public Class fgMaskedEdit
    Implements IDisposable

#Region "Controls"
    WithEvents Ctrl As TextBox

#End Region

#Region "Variablen"
    ''' <summary>
    ''' Nothing until SetMaske is assigned; IsKeyValid and the validity checks index into it, so a
    ''' mask must be set before typing or reading Value.
    ''' </summary>
    Private MaskedEdit As String
#End Region

#Region "Methoden und Prozeduren"
    ''' <summary>
    ''' TextAlignment is the integer value of HorizontalAlignment; only Right (1) and Center (2) are
    ''' applied, and they also turn on Multiline, while the default 0 leaves the box unchanged.
    ''' </summary>
    Sub New(ByVal Target As TextBox, Optional ByVal TextAlignment As Integer = 0)
        MyBase.New()

        Ctrl = Target

        If TextAlignment = HorizontalAlignment.Center Or TextAlignment = HorizontalAlignment.Right Then
            Ctrl.TextAlign = CType(TextAlignment, HorizontalAlignment)
            Ctrl.Multiline = True
        End If
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every character of the new mask is checked first. If the check passes, the stored mask is
    ''' replaced and the text is reset to its placeholder form, discarding what was typed; a
    ''' rejected mask keeps the previous mask and text.
    ''' </summary>
    Public Property SetMaske() As String
        Get
            Return MaskedEdit
        End Get
        Set(ByVal Value As String)
            If goIsMaskValid(Value) Then
                MaskedEdit = Value
                goSetMaske()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Fixed help text describing the mask codes accepted by goIsMaskValid.
    ''' </summary>
    Public ReadOnly Property Info() As String
        Get
            Dim i As String
            i = "0 - digit required" & vbNewLine
            i &= "9 - digit optional" & vbNewLine
            i &= "L - lower Case letter (a-z) required" & vbNewLine
            i &= "l  - lower Case letter optional" & vbNewLine
            i &= "U - upper Case letter (A-Z) required" & vbNewLine
            i &= "u - upper Case letter optional" & vbNewLine
            i &= "A - any Case letter required" & vbNewLine
            i &= "a - any Case letter optional" & vbNewLine
            i &= "D - letter OR digit required" & vbNewLine
            i &= "d - letter OR digit optional" & vbNewLine
            i &= "C - any char including punctuation"
            Return i
        End Get
    End Property
    ''' <summary>
    ''' Empty unless the whole text is valid; otherwise the entered characters without literals and
    ''' placeholders.
    ''' </summary>
    Public ReadOnly Property Value() As String
        Get
            Return goStringValue()
        End Get
    End Property
    ''' <summary>
    ''' Returns the Boolean result as the string "True" or "False".
    ''' </summary>
    Public ReadOnly Property Valid() As String
        Get
            Return CStr(goIsStringValid())
        End Get
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' Blocking Delete keeps the text the same length as the mask.
    ''' </summary>
    Private Sub Ctrl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Ctrl.KeyDown
        'Delete verhindern
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Sets e.Handled at once so the TextBox never inserts the character itself, and every change
    ''' is made by rewriting Text. intInStr is nonzero for separators, "_" and Backspace, which are
    ''' never written into the text; "." is not in that list and is left to IsKeyValid, which
    ''' accepts it only at a "C" position.
    ''' </summary>
    Private Sub Ctrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ctrl.KeyPress
        e.Handled = True
        Dim intInStr As Short
        Dim InStartPosition As Short
        intInStr = InStr("/_-()" & Chr(8), e.KeyChar, CompareMethod.Text)
        InStartPosition = CType(Ctrl.SelectionStart, Short)
        ' Nothing is typed when the caret is at the end of the text, or when only literals follow
        ' it. Literal characters at the caret are stepped over, so with mask "00/00", text "__/__"
        ' and the caret at 2, typing "5" gives "__/5_" with the caret at 4.
        If intInStr = 0 And InStartPosition <= Ctrl.Text.Length - 1 Then
            'Trennzeichen automatisch überspringen
            While InStr("/-.()", Ctrl.Text.Substring(InStartPosition, 1), CompareMethod.Text) >= 1
                ' Stops at the end so the next Substring does not read past the text.
                InStartPosition += 1
                If InStartPosition = Ctrl.Text.Length Then Exit While
            End While
            ' gültige Zeichen 
            If InStartPosition < Ctrl.Text.Length AndAlso IsKeyValid(e.KeyChar, InStartPosition) Then
                ' Removing one character and inserting one keeps the length equal to the mask, and
                ' the caret is then set right after the new character.
                Ctrl.Text = Ctrl.Text.Remove(InStartPosition, 1)
                Ctrl.Text = Ctrl.Text.Insert(InStartPosition, CStr(e.KeyChar))
                Ctrl.SelectionStart = InStartPosition + 1
            End If
        ElseIf e.KeyChar = ChrW(8) And InStartPosition > 0 Then
            'Backspace, allerdings muss ein Trennzeichen erkannt und übersprungen werden
            'beginnend vom Index
            goReplaceMask(InStartPosition)
        End If
    End Sub

#End Region

#Region "Private Function"
    'Prüft ob der Char in den Index einsetzbar ist
    Private Function IsKeyValid(ByVal key As Char, ByVal index As Short) As Boolean
        ' Used while typing, so required and optional codes are treated alike and "_" is never
        ' accepted. Literal positions and unknown codes fall to Case Else and return False. L and
        ' U test ASCII ranges, while A and D use Char.IsLetter and so also accept letters such as
        ' "ä".
        Dim boIsKeyValid As Boolean = False
        Select Case MaskedEdit.Substring(index, 1)
            Case "0", "9"
                'Eingabe nur numerisch
                If Char.IsDigit(key) Then boIsKeyValid = True
            Case "L", "l"
                'nur Kleinbuchstaben
                If Asc(key) > 96 And Asc(key) < 123 Then boIsKeyValid = True
            Case "U", "u"
                'nur Grossbuchstaben
                If Asc(key) > 64 And Asc(key) < 91 Then boIsKeyValid = True
            Case "A", "a"
                'nur Buchstaben
                If Char.IsLetter(key) Then boIsKeyValid = True
            Case "D", "d"
                'Buchstaben und Zahl
                If Char.IsLetter(key) Or Char.IsDigit(key) Then boIsKeyValid = True
            Case "C"
                'jeglicher Zeichen
                boIsKeyValid = True
            Case Else
        End Select
        Return boIsKeyValid
    End Function
    'Prüft ob der Char in den Index einsetzbar ist mit genauerem Check
    Private Function IsStringValid(ByVal key As Char, ByVal index As Short) As Boolean
        ' Stricter check used for the whole text: upper-case codes and 0 need a real character,
        ' lower-case codes and 9 also accept the "_" placeholder, and C accepts anything including
        ' "_".
        Dim boIsStringValid As Boolean = False
        Select Case MaskedEdit.Substring(index, 1)
            Case "0"
                'Eingabe nur numerisch
                If Char.IsDigit(key) Then boIsStringValid = True
            Case "9"
                'Eingabe nur numerisch
                If Char.IsDigit(key) Or key = "_" Then boIsStringValid = True
            Case "L"
                'nur Kleinbuchstaben
                If Asc(key) > 96 And Asc(key) < 123 Then boIsStringValid = True
            Case "l"
                'nur Kleinbuchstaben
                If Asc(key) > 96 And Asc(key) < 123 Or key = "_" Then boIsStringValid = True
            Case "U"
                'nur Grossbuchstaben
                If Asc(key) > 64 And Asc(key) < 91 Then boIsStringValid = True
            Case "u"
                'nur Grossbuchstaben
                If Asc(key) > 64 And Asc(key) < 91 Or key = "_" Then boIsStringValid = True
            Case "A"
                'nur Buchstaben
                If Char.IsLetter(key) Then boIsStringValid = True
            Case "a"
                'nur Buchstaben 
                If Char.IsLetter(key) Or key = "_" Then boIsStringValid = True
            Case "D"
                'Buchstaben und Zahl
                If Char.IsLetter(key) Or Char.IsDigit(key) Then boIsStringValid = True
            Case "d"
                'Buchstaben und Zahl
                If Char.IsLetter(key) Or Char.IsDigit(key) Or key = "_" Then boIsStringValid = True
            Case "C"
                'jeglichen Zeichen
                boIsStringValid = True
            Case Else
        End Select
        Return boIsStringValid
    End Function

    'Prüft ob direkt vor dem index ein Placeholder auftritt
    'zweck: Ersetzung und Positionieren des Cursors
    Private Sub goReplaceMask(ByVal index As Short)
        ' Handles Backspace with the caret at index: the character before it is reset to "_"
        ' unless it is a literal, and the caret moves back one either way. With text "12/3_" and
        ' the caret at 4 this gives "12/__" with the caret at 3; a further Backspace only moves
        ' the caret past "/" to 2. The caller only calls it with index above 0.
        Dim intInStr As Short

        intInStr = InStr("/-.()", Ctrl.Text.Substring(index - 1, 1), CompareMethod.Binary)
        If intInStr = 0 Then
            Ctrl.Text = Ctrl.Text.Remove(index - 1, 1)
            Ctrl.Text = Ctrl.Text.Insert(index - 1, "_")
        End If
        If index > 0 Then Ctrl.SelectionStart = index - 1
    End Sub

    'Setzt die Maske als Text
    Private Sub goSetMaske()
        ' Builds the placeholder text position by position, so mask "00/00" gives "__/__"; an
        ' empty mask leaves the text empty.
        Dim intInStr As Short
        Ctrl.Text = ""
        For i As Short = 0 To MaskedEdit.Length - 1
            intInStr = InStr("/-.()", MaskedEdit.Substring(i, 1), CompareMethod.Text)
            If intInStr = 0 Then
                Ctrl.Text = Ctrl.Text & "_"
            Else
                Ctrl.Text = Ctrl.Text & MaskedEdit.Substring(i, 1)
            End If
        Next
    End Sub

    'Prüft ob die Eingabe übereinstimmt
    Private Function goIsStringValid() As Boolean
        ' The result starts True and is cleared at the first non-literal position whose character
        ' fails IsStringValid. Literal positions are not compared with the text. A text shorter
        ' than the mask, including an empty one, is judged only on the positions it has. With mask
        ' "00/99", "12/3_" is valid, while "1_/__" is not because position 1 requires a digit.
        Dim intInStr As Short
        ' Prüfe auf ungültige Zeichen
        goIsStringValid = True
        ' A text longer than the mask, as a paste can make it, is not valid.
        If Ctrl.Text.Length > MaskedEdit.Length Then Return False
        For i As Short = 0 To Ctrl.Text.Length - 1
            intInStr = InStr("/-.()", MaskedEdit.Substring(i, 1), CompareMethod.Binary)
            If intInStr = 0 Then
                If IsStringValid(CType(Ctrl.Text.Substring(i, 1), Char), i) = False Then
                    goIsStringValid = False
                    Exit For
                End If
            End If
        Next
    End Function

    'Prüft die Maske auf zulässige Zeichen
    Private Function goIsMaskValid(ByVal Maske As String) As Boolean
        ' Prüfe auf ungültige Zeichen
        Dim intInStr As Short
        ' Shows a message box for the first character outside the allowed codes and stops there;
        ' an empty mask passes.
        goIsMaskValid = True
        For i As Short = 0 To Maske.Length - 1
            intInStr = InStr("09LlUuAaDdC/-.()", Maske.Substring(i, 1), CompareMethod.Binary)
            If intInStr = 0 Then
                MsgBox("The char '" & Maske.Substring(i, 1) & "' is not valid!" & vbCr & "All valid char are: 09LlUuAaDdC/-.()", MsgBoxStyle.Exclamation)
                goIsMaskValid = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Collects characters through the function name. Non-literal positions are filtered again with
    ''' IsKeyValid, which drops the "_" placeholders that IsStringValid let through, so mask "00/99"
    ''' with text "12/3_" returns "123".
    ''' </summary>
    Private Function goStringValue() As String
        Dim intInStr As Short
        goStringValue = ""
        If goIsStringValid() Then
            For i As Short = 0 To Ctrl.Text.Length - 1
                intInStr = InStr("/-.()", MaskedEdit.Substring(i, 1), CompareMethod.Binary)
                If intInStr = 0 Then
                    If IsKeyValid(CType(Ctrl.Text.Substring(i, 1), Char), i) = True Then goStringValue &= Ctrl.Text.Substring(i, 1)
                End If
            Next
        End If
    End Function
#End Region

    ''' <summary>
    ''' Disposes the caller's TextBox passed to the constructor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Ctrl IsNot Nothing Then Ctrl.Dispose()

    End Sub
End Class

#End Region

#Region " fgCalendar wrapper "

''' <summary>
''' Unlike the other two wrappers, creates its own DateTimePicker, places it on a given container
''' and forwards selected properties and events.
''' </summary>
Public Class fgCalendar
    Implements IDisposable

    'Dieses Control geht eigentlich über das "MonthCalendar()", hat aber eine zu grosse Anzeige-Fläche, eignet sich zudem schlecht für kleine Display's und kann schlecht in Panel's selektiv kopiert / verschoben werden.
#Region "Controls"
    ''' <summary>
    ''' WithEvents so the handlers below receive the picker's ValueChanged, GotFocus and LostFocus.
    ''' </summary>
    WithEvents Ctrl As DateTimePicker

#End Region

#Region "Variablen"
    Private CtrlFormat As DateTimePickerFormat

#End Region

#Region "Methoden und Prozeduren"
    ''' <summary>
    ''' FormName may be any Control with a Controls collection, such as a form or panel. clShort
    ''' already holds its value here because field initializers run right after MyBase.New. The
    ''' sender arrays are built last and reused for every raised event.
    ''' </summary>
    Sub New(ByVal FormName As Control, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer)
        MyBase.New()

        Ctrl = New DateTimePicker
        'Position, Grösse
        With Ctrl
            .Left = Left
            .Top = Top
            .Width = Width
            'Standarddatum ergibt sich aus Nowbzw vom Betriebssystem
            'RegionalSettings
            .Format = clShort
        End With
        'Aufs Form transportieren
        FormName.Controls.Add(Ctrl)
        eventClickObject = New Object() {Me, "ValueChanged"}
        eventGotFocus = New Object() {Me, "GotFocus"}
        eventLostFocus = New Object() {Me, "LostFocus"}
    End Sub
#End Region

#Region "Properties"
    Public Sub Focus()
        Ctrl.Focus()
    End Sub
    ''' <summary>
    ''' Get converts the Single size to Integer with rounding, so 8.25 reads as 8. Set raises values
    ''' below 1 to 1 and builds a new font of the same family in Regular style, dropping bold or
    ''' italic.
    ''' </summary>
    Public Property FontSize() As Integer
        Get
            Return CType(Ctrl.Font.Size, Integer)
        End Get
        Set(ByVal Value As Integer)
            ' Font Style
            If Value < 1 Then Value = 1
            Dim Stil As New System.Drawing.Font(Ctrl.Font.Name, Value, System.Drawing.FontStyle.Regular)
            Ctrl.Font = Stil
        End Set
    End Property
    Public Property Width() As Integer
        Get
            Return Ctrl.Width
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Width = Value
        End Set
    End Property
    Public Property Height() As Integer
        Get
            Return Ctrl.Height
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Height = Value
        End Set
    End Property
    ''' <summary>
    ''' Get turns the DateTime into a string with the current culture; Set parses with CDate, which
    ''' throws for text that is not a date.
    ''' </summary>
    Public Property Value() As String
        Get
            Return CType(Ctrl.Value, String)
        End Get
        Set(ByVal Value As String)
            Ctrl.Value = CDate(Value)
        End Set
    End Property
    Public Property Top() As Integer
        Get
            Return Ctrl.Top
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Top = Value
        End Set
    End Property
    Public Property Left() As Integer
        Get
            Return Ctrl.Left
        End Get
        Set(ByVal Value As Integer)
            Ctrl.Left = Value
        End Set
    End Property
    Public Property Format() As DateTimePickerFormat
        Get
            Return Ctrl.Format
        End Get
        Set(ByVal Value As DateTimePickerFormat)
            Ctrl.Format = Value
        End Set
    End Property
    Public Property CustomFormat() As String
        Get
            Return Ctrl.CustomFormat
        End Get
        Set(ByVal Value As String)
            Ctrl.CustomFormat = Value
        End Set
    End Property
    ''' <summary>
    ''' Get converts only the date part; for a midnight time the VB string conversion omits the
    ''' time, so the result holds only the date.
    ''' </summary>
    Public Property DateStr() As String
        Get
            Return CType(Ctrl.Value.Date, String)
        End Get
        Set(ByVal Value As String)
            Ctrl.Value = CDate(Value)
        End Set
    End Property
    ''' <summary>
    ''' Set keeps the current date by appending the given time to DateStr and parsing the
    ''' combination, so a date plus "14:30" gives that date at 14:30.
    ''' </summary>
    Public Property TimeStr() As String
        Get
            Return Ctrl.Value.ToLongTimeString
        End Get
        Set(ByVal Value As String)
            Ctrl.Value = CDate(DateStr & " " & Value)
        End Set
    End Property
    ''' <summary>
    ''' Ticks of the selected DateTime in 100-nanosecond units, including the time part.
    ''' </summary>
    Public ReadOnly Property Ticks() As Long
        Get
            Return Ctrl.Value.Ticks
        End Get
    End Property
    Public Property Visible() As Boolean
        Get
            Return Ctrl.Visible
        End Get
        Set(ByVal Value As Boolean)
            Ctrl.Visible = Value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return Ctrl.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Ctrl.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Public copies of the enum values; clShort sets the initial format in the constructor.
    ''' </summary>
    Public clShort As DateTimePickerFormat = DateTimePickerFormat.Short
    Public clLong As DateTimePickerFormat = DateTimePickerFormat.Long
    Public clTime As DateTimePickerFormat = DateTimePickerFormat.Time
    Public clCustom As DateTimePickerFormat = DateTimePickerFormat.Custom

#End Region

#Region "Events"
    'Define an event to be raised when the selection changes.
    Public Event ValueChanged As EventHandler
    ''' <summary>
    ''' Each raised event passes one of these arrays as sender, holding this wrapper and the event
    ''' name, with Nothing as EventArgs; handlers must cast sender to Object() to read them.
    ''' </summary>
    Private eventClickObject As Object()
    'Define an event to be raised when the selection gets the focus.
    Public Event GotFocus As EventHandler
    Private eventGotFocus As Object()
    'Define an event to be raised when the selection losts the focus.
    Public Event LostFocus As EventHandler
    Private eventLostFocus As Object()

    ''' <summary>
    ''' Re-raises with the prepared array, so subscribers never receive the DateTimePicker itself as
    ''' sender.
    ''' </summary>
    Private Sub Ctrl_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Ctrl.ValueChanged
        'Raise the eventClick event.
        RaiseEvent ValueChanged(eventClickObject, Nothing)
    End Sub
    Private Sub Ctrl_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Ctrl.GotFocus
        'Raise the eventGotFocus event.
        RaiseEvent GotFocus(eventGotFocus, Nothing)
    End Sub
    Private Sub Ctrl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Ctrl.LostFocus
        'Raise the eventLostFocus event.
        RaiseEvent LostFocus(eventLostFocus, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' Disposes the picker created in the constructor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Ctrl IsNot Nothing Then Ctrl.Dispose()

    End Sub
End Class

#End Region
