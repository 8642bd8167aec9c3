''' <summary>
''' Drives fgDirChooser and fgFileChooser through their real dialogs and checks what ShowDialog
''' returns and what each chooser reports afterwards. Each test queues its dialog steps with
''' Ui.Answer before calling ShowDialog, because that call blocks in a modal loop until a step
''' clicks OK or Cancel or closes the form. Ui.Folder gives each test a fresh temporary folder whose
''' file sizes follow from the file names, so filtering and sorting have known outcomes. The list
''' view's styles are read back through the two coredll imports at the end.
''' </summary>
Public Class ChooserTests
    <Fact>
    Public Sub DirChooserOpensAtThePathAndReturnsTheChosenFolder()
        Dim path As String = Ui.Folder()
        Dim chooser As New fgDirChooser()
        Dim shown As String = Nothing
        Ui.Answer(Sub(f)
                      shown = Ui.Find(Of TreeView)(f).SelectedNode.Text
                      Ui.Click(f, "OK")
                  End Sub)
        ' The trailing separator is dropped again: SelectedDir equals the folder path without it,
        ' while the tree's selected node shows only the last folder name.
        Assert.True(chooser.ShowDialog(path & IO.Path.DirectorySeparatorChar))
        Assert.Equal(IO.Path.GetFileName(path), shown)
        Assert.Equal(path, chooser.SelectedDir)
        ' Shown again and closed by its close box, it says False.
        Ui.Answer(Sub(f) f.Close())
        Assert.False(chooser.ShowDialog(path))
    End Sub

    <Fact>
    Public Sub DirChooserFallsBackToTheRootForAMissingFolderAndCancelSaysFalse()
        Dim path As String = Ui.Folder()
        Dim chooser As New fgDirChooser()
        Ui.Answer(Sub(f) Ui.Click(f, "Cancel"))
        ' Cancel makes ShowDialog return False, yet SelectedDir still holds the root the chooser
        ' fell back to for the missing folder.
        Assert.False(chooser.ShowDialog(IO.Path.Combine(path, "Missing")))
        Assert.Equal(IO.Path.GetPathRoot(path), chooser.SelectedDir)
        ' Without a path, OK at once chooses the root.
        chooser = New fgDirChooser()
        Ui.Answer(Sub(f) Ui.Click(f, "OK"))
        Assert.True(chooser.ShowDialog())
        Assert.Equal(IO.Path.GetPathRoot(path), chooser.SelectedDir)
    End Sub

    <Fact>
    Public Sub FileChooserListsFilteredFilesSortsAndReturnsTheSelection()
        ' Each file holds 1024 characters per character of its name, so a.txt (5 KB) < bb.txt (6
        ' KB) < ddd.log (7 KB) < cccc.txt (8 KB); the Sub folder must not be counted.
        Dim path As String = Ui.Folder("bb.txt", "a.txt", "cccc.txt", "ddd.log")
        Dim chooser As New fgFileChooser()
        chooser.SearchPattern = "*.txt;*.log"
        chooser.HaederNames("File", "", "")
        Dim headers, firstByName, firstBySize As String
        Dim count, extendedStyle, style As Integer
        Ui.Answer(Sub(f)
                      Dim lv As ListView = Ui.Find(Of ListView)(f)
                      count = lv.Items.Count
                      extendedStyle = SendMessage(lv.Handle, New IntPtr(&H1037), IntPtr.Zero, IntPtr.Zero)
                      style = GetWindowLong(lv.Handle, -16)
                      headers = String.Join(",", lv.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
                      Ui.Raise(lv, "OnColumnClick", New ColumnClickEventArgs(0))
                      firstByName = lv.Items(0).Text
                      ' The first click, on the name column, sorted descending; this second one,
                      ' on the size column, sorts ascending, so the smallest file leads.
                      Ui.Raise(lv, "OnColumnClick", New ColumnClickEventArgs(1))
                      firstBySize = lv.Items(0).Text
                      lv.Items(0).Selected = True
                      ' After the ascending size sort, rows 0 and 2 are a.txt and ddd.log.
                      lv.Items(2).Selected = True
                      Ui.Click(f, "OK")
                  End Sub)
        Assert.True(chooser.ShowDialog(path))
        Assert.Equal(4, count)
        ' Grid lines on in the extended style, the single-selection bit cleared.
        Assert.Equal(1, extendedStyle And 1)
        Assert.Equal(0, style And 4)
        Assert.Equal("File,Size,Modified", headers)
        Assert.Equal("ddd.log", firstByName)
        Assert.Equal("a.txt", firstBySize)
        Assert.Equal(2, chooser.SelectedCount())
        Assert.Equal(path & "\a.txt", chooser.SelectedItem(0))
        ' An index past the selection gives an empty string rather than an error.
        Assert.Equal("", chooser.SelectedItem(2))
    End Sub

    <Fact>
    Public Sub SortComparesEachColumnByItsType()
        Dim path As String = Ui.Folder()
        Dim chooser As New fgFileChooser()
        Dim firsts As String = ""
        Ui.Answer(Sub(f)
                      Dim lv As ListView = Ui.Find(Of ListView)(f)
                      lv.Items.Clear()
                      lv.Items.Add(New ListViewItem(New String() {"b", "9 KB", New Date(2020, 5, 1).ToString()}))
                      lv.Items.Add(New ListViewItem(New String() {"B", "10 KB", New Date(2019, 12, 31).ToString()}))
                      lv.Items.Add(New ListViewItem(New String() {"a", "100 KB", New Date(2021, 1, 2).ToString()}))
                      ' Column 1 twice, then column 2 twice, gives a, b, a, B; compared as text, 9
                      ' KB would lead the descending size order instead of 100 KB.
                      For Each column As Integer In New Integer() {1, 1, 2, 2}
                          Ui.Raise(lv, "OnColumnClick", New ColumnClickEventArgs(column))
                          firsts &= lv.Items(0).Text
                      Next
                      Ui.Click(f, "Cancel")
                  End Sub)
        Assert.False(chooser.ShowDialog(path))
        ' Sizes and dates compare as values, first descending, then ascending.
        Assert.Equal("abaB", firsts)
    End Sub

    ''' <summary>
    ''' coredll is the Windows CE system library these calls come from.
    ''' </summary>
    Private Declare Function SendMessage Lib "coredll" (ByVal hwnd As IntPtr, ByVal msg As IntPtr, ByVal wparam As IntPtr, ByVal lparam As IntPtr) As Integer
    Private Declare Function GetWindowLong Lib "coredll" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
End Class
