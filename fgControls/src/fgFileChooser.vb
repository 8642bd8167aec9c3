' Presents a modal folder-and-file picker for Windows CE devices: a folder tree and a sortable
' list of the selected folder's files, both on a form this class builds itself. The tree is filled
' lazily: expanding a node reads its sub-folders once, and selecting a node lists that folder's
' files that match the search pattern. ShowDialog rebuilds the tree, optionally walks it down to a
' start folder, and blocks until the form closes. The caller then reads the chosen paths through
' SelectedCount and SelectedItem. Column clicks re-sort the list with a comparer chosen by each
' column's type tag, and native coredll calls set the list view's grid line and selection styles.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Globalization

Public Class fgFileChooser

    ''' <summary>
    ''' Folder whose files are listed. It is set when a tree node is selected and by NavigateToDir,
    ''' and SelectedItem builds the returned paths from it, so a folder must have been selected
    ''' before a selection is read.
    ''' </summary>
    Private dirCurrent As DirectoryInfo
    ''' <summary>
    ''' Value returned by ShowDialog; True means the form was closed through the OK menu item.
    ''' </summary>
    Private bDialogReturn As Boolean
    ''' <summary>
    ''' Scratch list that ListDirs reuses to sort one folder's sub-folder paths; it is cleared on
    ''' every call.
    ''' </summary>
    Private alSubDirs As New ArrayList
    ''' <summary>
    ''' Search pattern: one or more GetFiles wildcards separated by semicolons, e.g. "*.txt;*.doc".
    ''' The constructor sets it to "*.*".
    ''' </summary>
    Private strFilter As String

    ''' <summary>
    ''' Windows CE coredll entry points, used to read and change the list view's window style and to
    ''' send it list view messages.
    ''' </summary>
    <DllImport("coredll")> _
    Private Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("coredll")> _
    Private Shared Function SetWindowLong( _
    ByVal hWnd As IntPtr, _
    ByVal nIndex As Integer, _
    ByVal dwNewLong As Integer) As Integer
    End Function

    <DllImport("coredll.dll")> _
    Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal msg As System.IntPtr, ByVal wparam As System.IntPtr, ByVal lparam As System.IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The picker's form is created along with the class instance and shown modally by ShowDialog;
    ''' InitializeComponent places every control below on it.
    ''' </summary>
    Friend WithEvents frmMain As New Windows.Forms.Form
    Friend WithEvents treeView1 As System.Windows.Forms.TreeView
    Friend ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOK As System.Windows.Forms.MenuItem
    Private WithEvents lv As System.Windows.Forms.ListView
    Private strDirectory As String
    ''' <summary>
    ''' -2 is the list view's width value for sizing a column to its header text.
    ''' </summary>
    Private Const DefaultColumnWidth As Integer = -2

    ''' <summary>
    ''' Sort direction shared by all columns. Each header click flips it, so starting from True the
    ''' first click sorts descending.
    ''' </summary>
    Private bColumnSorter As Boolean = True

    ''' <summary>
    ''' The localized captions must be set before InitializeComponent, which copies cCancel and cOK
    ''' into the menu items. The style setters and AddColumn come after it because they need the
    ''' list view it creates.
    ''' </summary>
    Public Sub New()
        Call CheckScreenWidth()
        ' The exact culture name is compared, so for example "de-AT" or "fr-CA" falls through to
        ' the English texts.
        Dim strCultureName As String = System.Globalization.CultureInfo.CurrentCulture.ToString
        If strCultureName = "de-DE" Then
            cCancel = "Abbruch"
            cOK = "OK"
            strColumn(0) = "Name"
            strColumn(1) = "Größe"
            strColumn(2) = "Geändert am"
        ElseIf strCultureName = "it-IT" Then
            cCancel = "Cancella"
            cOK = "OK"
            strColumn(0) = "Nome"
            strColumn(1) = "Dimensione"
            strColumn(2) = "Modifica"
        ElseIf strCultureName = "fr-FR" Then
            cCancel = "Abandon"
            cOK = "OK"
            strColumn(0) = "Nom"
            strColumn(1) = "Taille"
            strColumn(2) = "Modifié"
        Else
            cCancel = "Cancel"
            cOK = "OK"
            strColumn(0) = "Name"
            strColumn(1) = "Size"
            strColumn(2) = "Modified"
        End If
        InitializeComponent()
        ' Details view is needed for the three columns and their headers to show.
        lv.View = View.Details
        Me.MultiSelect = True
        Me.GridLines = True
        strFilter = "*.*"

        ' CT only supplies the type tag strings passed to AddColumn.
        Dim CT As New _ColumnType


        ' Widths are scaled from a 240-pixel-wide layout: on a 480x640 portrait screen scaleX is
        ' 2, so the Name column becomes 200 pixels. Alignment 1 right-aligns the size column, and
        ' the tags pick how each column is compared when sorted.
        AddColumn(strColumn(0), CInt(100 * scaleX), 0, True, CT.NText)
        AddColumn(strColumn(1), CInt(70 * scaleX), 1, True, CT.Filesize)
        AddColumn(strColumn(2), CInt(70 * scaleX), 0, True, CT.cDateTime)


    End Sub

    ''' <summary>
    ''' Screen size and its ratio to a 320x240 (landscape) or 240x320 (portrait) base.
    ''' CheckScreenWidth fills these first thing in the constructor.
    ''' </summary>
    Dim PrimaryScreenW, PrimaryScreenH As Integer
    Dim scaleX, scaleY As Double
    Dim cCancel, cOK As String
    ''' <summary>
    ''' Localized header texts for Name, Size and Modified, in that order; the array has three
    ''' slots, 0 to 2.
    ''' </summary>
    Dim strColumn(2) As String
    Private Sub CheckScreenWidth()
        PrimaryScreenW = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        PrimaryScreenH = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        ' The longer side is matched to 320: 640x480 gives scaleX 2 and scaleY 2, and 240x320
        ' gives 1 and 1.
        If PrimaryScreenW > PrimaryScreenH Then
            scaleX = PrimaryScreenW / 320
            scaleY = PrimaryScreenH / 240
        Else
            scaleX = PrimaryScreenW / 240
            scaleY = PrimaryScreenH / 320

        End If
    End Sub

    ''' <summary>
    ''' An empty strPath leaves only the root expanded. A path is walked down the tree, and the
    ''' resulting selection lists that folder's files. Returns True only after OK.
    ''' </summary>
    Public Function ShowDialog(Optional ByVal strPath As String = "") As Boolean
        ' InitTree clears the tree on every call, so nodes expanded during an earlier showing are
        ' read from disk again.
        Call InitTree()
        If strPath <> "" Then
            Call NavigateToDir(strPath)
        End If
        ' Closing the dialog by its close box is no OK; only the two menu handlers set this result.
        bDialogReturn = False
        ' Blocks until a menu handler or the close box closes the form.
        frmMain.ShowDialog()
        Return bDialogReturn
    End Function

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmMain.Resize
        ' Landscape screens put the tree and the list side by side, each half the form's width;
        ' portrait screens stack them, each half the height. The test uses the screen's shape, not
        ' the form's.
        If PrimaryScreenW > PrimaryScreenH Then
            treeView1.Height = frmMain.Height
            treeView1.Width = frmMain.Width / 2

            lv.Top = 0
            lv.Left = frmMain.Width / 2
            lv.Height = frmMain.Height
            lv.Width = frmMain.Width / 2


        Else
            treeView1.Height = frmMain.Height / 2
            treeView1.Width = frmMain.Width

            lv.Top = treeView1.Height
            lv.Left = 0
            lv.Height = frmMain.Height / 2
            lv.Width = frmMain.Width
        End If
    End Sub

    ''' <summary>
    ''' Disposes the hosted form, which also disposes the controls placed on it.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        frmMain.Dispose()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lv = New System.Windows.Forms.ListView()
        Me.treeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuCancel = New System.Windows.Forms.MenuItem()
        Me.mnuOK = New System.Windows.Forms.MenuItem()
        Me.frmMain.SuspendLayout()
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Location = New System.Drawing.Point(0, 134)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(240, 134)
        Me.lv.TabIndex = 2
        '
        'treeView1
        '
        Me.treeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeView1.ImageIndex = 1
        Me.treeView1.ImageList = Me.ImageList1
        Me.treeView1.Location = New System.Drawing.Point(0, 0)
        Me.treeView1.Name = "treeView1"
        Me.treeView1.SelectedImageIndex = 2
        Me.treeView1.Size = New System.Drawing.Size(240, 134)
        Me.treeView1.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add((CType(My.Resources._Resource1.Drive, System.Drawing.Image)))
        Me.ImageList1.Images.Add((CType(My.Resources._Resource1.Folder, System.Drawing.Image)))
        Me.ImageList1.Images.Add((CType(My.Resources._Resource1.openFolder, System.Drawing.Image)))
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuCancel)
        Me.MainMenu1.MenuItems.Add(Me.mnuOK)
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = cCancel
        '
        'mnuOK
        '
        Me.mnuOK.Text = cOK
        '
        'frmFileChooser
        '
        Me.frmMain.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.frmMain.ClientSize = New System.Drawing.Size(240, 268)
        Me.frmMain.Controls.Add(Me.lv)
        Me.frmMain.Controls.Add(Me.treeView1)
        Me.frmMain.Menu = Me.MainMenu1
        Me.frmMain.Name = "frmFileChooser"
        Me.frmMain.Text = "File-Chooser"
        Me.frmMain.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Renames the three column headers; an empty argument keeps that header's current text.
    ''' </summary>
    Public Sub HaederNames(ByVal Column1 As String, ByVal Column2 As String, ByVal Column3 As String)
        If Column1 <> "" Then lv.Columns.Item(0).Text = Column1
        If Column2 <> "" Then lv.Columns.Item(1).Text = Column2
        If Column3 <> "" Then lv.Columns.Item(2).Text = Column3
    End Sub

#Region " Tree methods "


    ''' <summary>
    ''' Rebuilds the tree with a single root node "\" for the file system root. When the form is
    ''' taller than 350 pixels, the icons grow to 32x32 before any node is drawn.
    ''' </summary>
    Private Sub InitTree()

        If frmMain.Height > 350 Then
            Me.ImageList1.ImageSize = New Drawing.Size(32, 32)
        End If
        'Clear nodes
        treeView1.Nodes.Clear()
        'Create root node
        Dim dirNode As New _DirNode
        dirNode.Text = "\"
        dirNode.ImageIndex = 0
        dirNode.SelectedImageIndex = 0
        'Add a dummy subnode so we can expand the root node
        dirNode.Nodes.Add("dummy")
        'Add node to treeview
        treeView1.Nodes.Add(dirNode)
        ' Expanding the root fires BeforeExpand, which replaces the dummy with the real top-level
        ' folders.
        treeView1.Nodes.Item(0).Expand()

    End Sub

    ''' <summary>
    ''' Fills a node's children the first time it is expanded. The node's tree path is turned back
    ''' into a file-system path: the root text "\" joined to "Windows" by the tree's separator gives
    ''' "\\Windows", which ValidatePath turns into "\Windows".
    ''' </summary>
    Private Sub ListDirs(ByVal fromNode As _DirNode)

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' Visited stops a second expansion from rereading the disk, so folders created after the
        ' first expansion stay hidden until InitTree rebuilds the tree.
        If Not fromNode.Visited Then
            'node hasn't been visited before, so build subnodes
            Dim dirCurrent As DirectoryInfo = _
            New DirectoryInfo(ValidatePath(fromNode.FullPath))
            Dim dirChild As DirectoryInfo
            Dim dirNode As _DirNode
            'clear the dummy node
            fromNode.Nodes.Clear()

            'sort list
            alSubDirs.Clear()
            ' Listing this folder itself sits outside the Try below, so an error here propagates
            ' out of ListDirs instead of being caught.
            For Each dirChild In dirCurrent.GetDirectories
                alSubDirs.Add(ValidatePath(dirChild.FullName))
            Next
            ' Full paths under one shared parent are sorted as strings, so sibling folders appear
            ' in alphabetical order of their names.
            alSubDirs.Sort()
            For intIndex As Integer = 0 To alSubDirs.Count - 1
                dirChild = New DirectoryInfo(alSubDirs(intIndex))
                'create a _DirNode for this folder
                dirNode = New _DirNode
                dirNode.Text = dirChild.Name
                'now check whether this node has subtrees
                Try
                    ' A child gets a dummy node only when it has sub-folders, which gives it an
                    ' expand mark in the tree. A folder that cannot be read gets no dummy node.
                    If HasSubDirs(New DirectoryInfo(dirChild.FullName)) Then
                        'add a dummy node so this node will have the expand symbol
                        dirNode.Nodes.Add("dummy")
                    End If
                Catch
                    'catch any exception, like folder access denied
                End Try
                'add new node to current node
                fromNode.Nodes.Add(dirNode)
            Next
            'this node has been visited so there's no need to repeat
            fromNode.Visited = True
        End If
        'do this before expanding node
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' True when the folder holds at least one sub-folder; files do not count.
    ''' </summary>
    Private Function HasSubDirs(ByVal dir As DirectoryInfo) As Boolean
        Return dir.GetDirectories.Length > 0
    End Function

    ''' <summary>
    ''' Tree paths built from the root "\" start with a doubled separator. Removing the second
    ''' character turns "\\Windows\Fonts" into "\Windows\Fonts". Other paths are returned unchanged.
    ''' </summary>
    Private Function ValidatePath(ByVal strPath As String) As String
        'check whether it's a an incorrectly formed UNC network path
        'like \\folder (get this when enumerating folders with DirectoryInfo.FullName)
        If strPath.StartsWith("\\") Then
            Return strPath.Remove(1, 1)
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' Runs before every expansion, including those made by InitTree and FindDir, so a node's
    ''' children exist by the time FindDir searches them.
    ''' </summary>
    Private Sub treeView1_BeforeExpand(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeView1.BeforeExpand
        'Before a node is expanded, list its subdirectories.
        ListDirs(CType(e.Node, _DirNode))
    End Sub

    ''' <summary>
    ''' Selecting a node, by tap or through NavigateToDir, is what lists files: it records the
    ''' folder in dirCurrent and refills the list.
    ''' </summary>
    Private Sub treeView1_AfterSelect(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeView1.AfterSelect
        'when a node is selected, update the current DirectoryInfo
        'instance variable and the file list
        Try
            dirCurrent = New DirectoryInfo(ValidatePath(e.Node.FullPath))
            Call ShowFiles(dirCurrent.FullName)
        Catch ex As ObjectDisposedException
            'catch exception silently (shouldn't occur unless developer
            'has already closed the treeview)
            dirCurrent = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Selects the tree node for a rooted path, expanding each level on the way. A malformed path,
    ''' a missing folder or the root itself selects the root node instead.
    ''' </summary>
    Private Sub NavigateToDir(ByVal sPath As String)
        'navigate to the directory on the tree view
        'remove trailing backslash, if any
        Dim strSeparator As String = System.IO.Path.DirectorySeparatorChar
        ' "\Windows\" becomes "\Windows"; a lone "\" is kept because of the length test.
        If sPath.EndsWith(strSeparator) _
            And sPath.Length > 1 Then
            sPath = sPath.Remove(sPath.Length - 1, 1)
        End If
        'validate it as DirectoryInfo
        Try
            ' DirectoryInfo rejects a malformed path with ArgumentException, and the root node is
            ' selected in that case.
            dirCurrent = New DirectoryInfo(sPath)
        Catch e As ArgumentException
            treeView1.SelectedNode = treeView1.Nodes.Item(0)
            Exit Sub
        End Try
        'if it's not rooted and doesn't exist, let's get outta here
        If Not dirCurrent.Exists Or dirCurrent.FullName = "\" Then
            treeView1.SelectedNode = treeView1.Nodes.Item(0)
            Exit Sub
        End If
        'now, how to select it on the tree view. This ain't easy
        'Our algorithm is recursive, so first we need to init the thing
        Dim arrFolders() As String = sPath.Split(strSeparator.ToCharArray)
        Dim node As TreeNode = treeView1.Nodes.Item(0)
        'now do the recursion
        FindDir(node, 0, arrFolders)
        node = Nothing
    End Sub

    ''' <summary>
    ''' Walks one path part per level, with intDepth indexing arrFolders. When intDepth reaches the
    ''' array's length, every part has matched and the node is selected. Expanding the node first
    ''' makes BeforeExpand list its children so they can be searched.
    ''' </summary>
    Private Sub FindDir(ByVal node As TreeNode, ByVal intDepth As Short, ByVal arrFolders() As String)
        'since this method can be called from the node's BeforeExpand event,
        'this check is necessary to prevent error
        Dim tn As TreeNode

        If intDepth < arrFolders.Length Then
            node.Expand()
            ' Depth 0 searches the tree's top level, which holds only the root node.
            If intDepth = 0 Then
                For Each tn In treeView1.Nodes
                    If tn.Text.Replace("\", "").ToLower = arrFolders(intDepth).ToLower Then
                        FindDir(tn, CType(intDepth + 1, Short), arrFolders)
                    End If
                Next
            Else
                ' If no child matches this part, the walk ends here and no node is selected.
                For Each tn In node.Nodes
                    ' Names are matched case-insensitively, as the device's file system does.
                    If tn.Text.Replace("\", "").ToLower = arrFolders(intDepth).ToLower Then
                        FindDir(tn, CType(intDepth + 1, Short), arrFolders)
                    End If
                Next
            End If
            tn = Nothing
        Else
            ' A change of selection fires AfterSelect, which lists this folder's files.
            treeView1.SelectedNode = node
            treeView1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Wraps the header in a _ColHeader so the sorter can read its direction and type tag.
    ''' TextAlignment 0, 1 and 2 mean left, right and centre; any other value adds no column.
    ''' </summary>
    Private Sub AddColumn(ByVal Text As String, Optional ByVal ColumnWidth As Integer = DefaultColumnWidth, Optional ByVal TextAlignment As Integer = 0, Optional ByVal ClickSort As Boolean = False, Optional ByVal ColType As String = "ntext")
        If TextAlignment = 0 Then
            lv.Columns.Add(New _ColHeader(Text, ColumnWidth, HorizontalAlignment.Left, ClickSort, ColType))
        ElseIf TextAlignment = 1 Then
            lv.Columns.Add(New _ColHeader(Text, ColumnWidth, HorizontalAlignment.Right, ClickSort, ColType))
        ElseIf TextAlignment = 2 Then
            lv.Columns.Add(New _ColHeader(Text, ColumnWidth, HorizontalAlignment.Center, ClickSort, ColType))
        End If
    End Sub

#Region "Public Properties"


    ''' <summary>
    ''' Extended list view style for grid lines, applied through LVM_SETEXTENDEDLISTVIEWSTYLE.
    ''' </summary>
    Private Const LVS_EX_GRIDLINES As Integer = &H1
    Private m_gridLines As Boolean = False

    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' These resolve to &amp;H1036 and &amp;H1037.
    ''' </summary>
    Private Const LVM_SETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 54
    Private Const LVM_GETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 55

    ''' <summary>
    ''' Index of the ordinary window style for GetWindowLong and SetWindowLong. LVS_SINGLESEL is the
    ''' style bit that limits the list to one selected row.
    ''' </summary>
    Private Const GWL_STYLE As Integer = -16
    Private Const LVS_SINGLESEL As Integer = &H4

    ''' <summary>
    ''' Reads the current extended style first, then sets or clears only the given bit, so any other
    ''' extended styles already on the list view are kept.
    ''' </summary>
    Private Sub SetStyle(ByVal style As Integer, ByVal enable As Boolean)
        Dim s As Integer = SendMessage(lv.Handle, _
           LVM_GETEXTENDEDLISTVIEWSTYLE, New IntPtr(0), New IntPtr(0))
        If enable Then
            SendMessage(lv.Handle, LVM_SETEXTENDEDLISTVIEWSTYLE, New IntPtr(0), New IntPtr(s Or style))
        Else
            SendMessage(lv.Handle, LVM_SETEXTENDEDLISTVIEWSTYLE, New IntPtr(0), New IntPtr(s And (Not style)))
        End If
    End Sub

    ''' <summary>
    ''' Read each time a folder is listed, so a new pattern takes effect from the next listing.
    ''' </summary>
    Public Property SearchPattern() As String
        Get
            Return strFilter
        End Get
        Set(ByVal strFilterVal As String)
            strFilter = strFilterVal
        End Set
    End Property
    ''' <summary>
    ''' Caption of the picker's form.
    ''' </summary>
    Public Property DialogTitel() As String
        Get
            Return frmMain.Text
        End Get
        Set(ByVal strText As String)
            frmMain.Text = strText
        End Set
    End Property

    ''' <summary>
    ''' Replaces the localized menu text that the constructor chose.
    ''' </summary>
    Public Property mnuCanceltext() As String
        Get
            Return mnuCancel.Text
        End Get
        Set(ByVal strText As String)
            mnuCancel.Text = strText
        End Set
    End Property
    Public Property mnuOKtext() As String
        Get
            Return mnuOK.Text
        End Get
        Set(ByVal strText As String)
            mnuOK.Text = strText
        End Set
    End Property

    ''' <summary>
    ''' Stores the last value in m_gridLines; the getter does not read the style back from the list
    ''' view.
    ''' </summary>
    Private Property GridLines() As Boolean
        Get
            Return m_gridLines
        End Get
        Set(ByVal Value As Boolean)
            m_gridLines = Value
            SetStyle(LVS_EX_GRIDLINES, m_gridLines)
        End Set
    End Property

    ' allow the user to select multiple files from the listview?

    Private Property MultiSelect() As Boolean
        Get
            Return lv.Capture
        End Get
        Set(ByVal Value As Boolean)
            lv.Capture = Value
            Dim h As IntPtr = lv.Handle
            Dim style As Integer = GetWindowLong(h, GWL_STYLE)
            ' Clears LVS_SINGLESEL and keeps every other style bit, which lets several rows be
            ' selected at once; the constructor calls this with True.
            SetWindowLong(h, GWL_STYLE, style And (Not LVS_SINGLESEL))
        End Set
    End Property

#End Region

#Region "Sort Events"

    ' sort the items in the listview on a particular column

    Private Sub ListView1_ColumnClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
            Handles lv.ColumnClick
        ' The direction is flipped before sorting and shared by every column, so clicking a
        ' different column continues the alternation rather than starting ascending.
        bColumnSorter = Not bColumnSorter
        SortColumn(e.Column, bColumnSorter)

    End Sub

    ''' <summary>
    ''' Refills the list with one folder's files, running GetFiles once for each semicolon-separated
    ''' pattern. A file that matches two patterns is listed once per pattern. Any error is shown in
    ''' a message box, and the rows added before it stay in the list.
    ''' </summary>
    Private Sub ShowFiles(ByVal strDirectory As String)

        'the logic and method for populating the listview with files
        'could've been cleaned up and made more efficient, but I'll
        'leave that to you so that this code provides a good base
        'for expansion
        Dim filePattern As [String]() = Me.strFilter.Split(";"c)
        Dim i As Integer
        Me.strDirectory = strDirectory
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        lv.Items.Clear()
        Try
            Dim dir As New DirectoryInfo(strDirectory)
            For i = 0 To filePattern.Length - 1
                For Each fi As FileInfo In dir.GetFiles(filePattern(i))
                    Dim lvi As New ListViewItem(fi.Name)
                    ' Sizes are whole kilobytes with group separators: 3000 bytes is 2.93 KB and
                    ' shows as "3 KB". The comparer reads this text back, so the KB suffix must
                    ' stay.
                    Dim size As [String] = Format(fi.Length / 1024, "N0") + " KB"
                    lvi.SubItems.Add(size)
                    ' The date is written in the current culture's format, and the datetime
                    ' comparer parses it back with CDate.
                    lvi.SubItems.Add(fi.LastWriteTime.ToString())
                    lv.Items.Add(lvi)
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ' sort the listview on the specified column

    Private Sub SortColumn(ByVal Column As Integer, ByVal Ascending As Boolean)
        Dim colHeader As _ColHeader
        Dim i As Integer
        Dim count As Integer


        ' If the column is not a _ColHeader, the list stays unsorted.
        Try
            ' retrieve the column for which we set the ListViewItemSorter
            colHeader = CType(lv.Columns.Item(Column), _ColHeader)
            colHeader.ascending = Ascending
        Catch ex As Exception
            Exit Sub
        End Try

        ' an object is used to sort the items. This object
        ' is of type System.Collections.IComparer
        count = lv.Items.Count
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        lv.BeginUpdate()

        ' Each item is wrapped with the column index, so the comparer reads the cell's text
        ' directly from the item.
        Dim lst As New ArrayList
        For i = 0 To count - 1
            lst.Add(New _SortWrapper(lv.Items(i), Column))
        Next
        'sort them

        lst.Sort(0, lst.Count, New _SortWrapper._SortComparer(colHeader.ascending, colHeader.ColType))

        ' remove the items
        lv.Items.Clear()

        ' now they are ordered, so add them back
        ' to the listview.
        Dim j As Integer
        ' Re-adding the items in list order puts the sorted rows back. BeginUpdate and EndUpdate
        ' keep the list from redrawing for each row.
        For j = 0 To count - 1
            lv.Items.Add(CType(lst(j), _SortWrapper).sortItem)
        Next

        lv.EndUpdate()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

    ''' <summary>
    ''' Number of rows the user has selected; valid arguments to SelectedItem run from 0 to this
    ''' count minus one.
    ''' </summary>
    Public Function SelectedCount() As Integer
        Dim siColl As System.Windows.Forms.ListView.SelectedIndexCollection
        siColl = lv.SelectedIndices
        Return siColl.Count
    End Function

    ''' <summary>
    ''' Returns the full path of the Item-th selected file. For example, "\Windows" and "a.txt" give
    ''' "\Windows\a.txt", and the root gives "\a.txt". An index out of range gives an empty string.
    ''' </summary>
    Public Function SelectedItem(ByVal Item As Integer) As String
        Dim siColl As System.Windows.Forms.ListView.SelectedIndexCollection
        siColl = lv.SelectedIndices

        If Item >= 0 And Item < siColl.Count Then
            ' The path is built from the current folder (without the root's own trailing separator)
            ' and the Name column. The Name column must stay at index 0 with the plain file name.
            Return dirCurrent.FullName.TrimEnd(System.IO.Path.DirectorySeparatorChar) & "\" & Cellget(siColl.Item(Item))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the Name column's text for a row, given its index among all rows.
    ''' </summary>
    Private Function Cellget(ByVal RowNumber As Integer) As String
        Dim LvwRrow As New System.Windows.Forms.ListViewItem
        LvwRrow = lv.Items(RowNumber)
        Return LvwRrow.SubItems(0).Text
    End Function

    ''' <summary>
    ''' Both menu handlers set the result before closing, because ShowDialog returns it as soon as
    ''' the form closes.
    ''' </summary>
    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        bDialogReturn = False
        frmMain.Close()
    End Sub

    Private Sub mnuOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOK.Click
        bDialogReturn = True
        frmMain.Close()
    End Sub

#Region " directory node class "
    ''' <summary>
    ''' Tree node that records whether its sub-folders have been read, so ListDirs reads each folder
    ''' once per tree build.
    ''' </summary>
    Private Class _DirNode
        Inherits TreeNode

        Private blnIsVisited As Boolean
        Public Sub New()
            MyBase.New()
            blnIsVisited = False
        End Sub

        Public Property Visited() As Boolean
            Get
                Return blnIsVisited
            End Get
            Set(ByVal Value As Boolean)
                blnIsVisited = Value
            End Set
        End Property
    End Class

#End Region

#Region "Extension ListViewColumnSorter"

    ' this column header class is used to customise the behaviour of
    ' each column in the listview

    Private Class _ColHeader
        Inherits System.Windows.Forms.ColumnHeader


        ''' <summary>
        ''' ascending starts equal to Sortierbar, and SortColumn overwrites it on every sort.
        ''' ColType is the lowercase tag the comparer switches on.
        ''' </summary>
        Public ascending As Boolean
        Public ColType As String
        Public MaxLengh As Integer
        Public Sortierbar As Boolean
        Public Sub New(ByVal text As String, ByVal width As Integer, _
            ByVal align As HorizontalAlignment, ByVal Sortierbar As Boolean, ByVal _ColumnType As String)
            Me.Text = text
            Me.Width = width
            Me.TextAlign = align
            ascending = Sortierbar
            Me.Sortierbar = Sortierbar
            ' A tag with a length, such as "nvarchar(50)", is split into ColType "nvarchar" and
            ' MaxLengh 50, which is how the comparer's "nchar" and "nvarchar" cases can match.
            If InStr(_ColumnType, "(") <> 0 Then
                Dim s As String = _ColumnType
                Dim strSplit() As String = s.Split("("c)
                ColType = strSplit(0).ToLower
                MaxLengh = strSplit(1).Replace(")", "")
            Else
                ColType = _ColumnType.ToLower
                MaxLengh = 0
            End If
        End Sub
    End Class

#End Region

#Region "SortWrapper Class"
#Region "New"
    'To speed up the sorting process, we dont call "ListView.Items.Item(whatever)", but we pass 
    'the SortWrapper List instead and by doing this, we avoid working with the massive AddHandler/RemoveHandler
    'methods and this makes the sorting a lot faster.
#End Region
    ''' <summary>
    ''' Pairs a list row with the index of the column being sorted; the nested comparer orders these
    ''' pairs.
    ''' </summary>
    Private Class _SortWrapper
        Friend sortItem As System.Windows.Forms.ListViewItem
        Friend sortColumn As Integer

        Public Sub New(ByVal Item As ListViewItem, ByVal iColumn As Integer)
            sortItem = Item
            sortColumn = iColumn
        End Sub

        Private ReadOnly Property Text() As String
            Get
                Return sortItem.SubItems(sortColumn).Text
            End Get
        End Property

        ''' <summary>
        ''' Orders two _SortWrapper values by the text in their sort column, read according to the
        ''' column's type tag, and negates the result for a descending sort.
        ''' </summary>
        Public Class _SortComparer
            Implements IComparer
            Private ascending As Boolean
            Private ColType As String
            Public Sub New(ByVal asc As Boolean, ByVal ColType As String)
                ascending = asc
                Me.ColType = ColType
            End Sub

            ''' <summary>
            ''' If parsing or converting either cell throws, the exception is caught and the
            ''' function ends without a Return, so the pair compares as 0.
            ''' </summary>
            Private Function IComparer_Compare(ByVal x As Object, _
                ByVal y As Object) As Integer Implements IComparer.Compare

                Dim item1 As _SortWrapper = CType(x, _SortWrapper)
                Dim item2 As _SortWrapper = CType(y, _SortWrapper)
                Dim i As Integer = 0
                Dim dValue1 As Double
                Dim dValue2 As Double
                Dim strValue1 As String

                Dim myListItemType As New _ColumnType
                strValue1 = item1.sortItem.SubItems(item1.sortColumn).Text
                Dim strValue2 As String = item2.sortItem.SubItems(item2.sortColumn).Text

                ' we want sometimes different string comparison for each type of database column datatype that 
                ' can be returned. We could do this in a smaller number of cases by grouping the comparisons
                ' but for testing and demo purposes it is better for us to write them out fully for all possible
                ' datatypes.

                Try
                    ' date comparison when dealing with date field
                    Select Case ColType
                        ' Dates are parsed back from the cell text with CDate.
                        Case myListItemType.cDateTime
                            Return CDate((strValue1)).CompareTo((CDate(strValue2))) * _
                                IIf(ascending, 1, -1)

                        ' Plain string CompareTo, which follows the current culture's ordering
                        ' rules.
                        Case myListItemType.NText
                            ' string comparison when dealing with string field
                            Return (strValue1).CompareTo(strValue2) * _
                                IIf(ascending, 1, -1)
                        Case "nchar"
                            ' string comparison when dealing with string field
                            Return (strValue1).CompareTo(strValue2) * _
                                IIf(ascending, 1, -1)
                        Case "nvarchar"
                            ' string comparison when dealing with string field
                            Return (strValue1).CompareTo(strValue2) * _
                                IIf(ascending, 1, -1)
                        ' The KB suffix is removed and the rest converted to a number, so "12 KB"
                        ' sorts after "3 KB", not before it as text would.
                        Case myListItemType.Filesize
                            Dim sz1 As String = strValue1.ToUpper
                            Dim sz2 As String = strValue2.ToUpper
                            ' A value whose text does not end in KB stays 0.
                            If Right(sz1, 2) = "KB" Then dValue1 = sz1.Replace("KB", "")
                            If Right(sz2, 2) = "KB" Then dValue2 = sz2.Replace("KB", "")

                            If dValue1 > dValue2 Then
                                i = 1
                            ElseIf dValue1 < dValue2 Then
                                i = -1
                            End If
                            Return i * IIf(ascending, 1, -1)
                        ' Any other tag, including int and float, converts both texts to Double.
                        Case Else
                            dValue1 = strValue1
                            dValue2 = strValue2

                            If dValue1 > dValue2 Then
                                i = 1
                            ElseIf dValue1 < dValue2 Then
                                i = -1
                            End If
                            Return i * IIf(ascending, 1, -1)
                    End Select
                Catch ex As Exception

                End Try
            End Function
        End Class
    End Class

#End Region

#Region "_ColumnType"
    ''' <summary>
    ''' String tags naming column types. AddColumn stores one in each header, and the comparer
    ''' switches on it.
    ''' </summary>
    Private Class _ColumnType


        Public Int As String = "int"
        Public BigInt As String = "bigint"
        Public Numeric As String = "numeric"
        Public SmallInt As String = "smallint"
        Public TinyInt As String = "tinyInt"
        Public Bit As String = "bit"
        Public Real As String = "real"
        Public Float As String = "float"
        Public Money As String = "money"
        Public cDateTime As String = "datetime"
        Public NText As String = "ntext"
        Public Image As String = "image"
        Public UniqueIdentifier As String = "uniqueidentifier"
        Public Filesize As String = "filesize"

        ''' <summary>
        ''' Builds a tag with a length: NChar(10) gives "nchar(10)", which _ColHeader splits back
        ''' into type and length.
        ''' </summary>
        Public Function NChar(Optional ByVal Int As Integer = 1)
            Return "nchar(" + CStr(Int) + ")"
        End Function
        Public Function NVarChar(Optional ByVal Int As Integer = 1)
            Return "nvarchar(" + CStr(Int) + ")"
        End Function
        Public Function Binary(Optional ByVal Int As Integer = 1)
            Return "binary(" + CStr(Int) + ")"
        End Function
        Public Function VarBinary(Optional ByVal Int As Integer = 1)
            Return "varbinary(" + CStr(Int) + ")"
        End Function
    End Class

#End Region

End Class
