' Builds a modal folder-picker on the Form held in frmMain, with a display-only path box above a
' directory tree that is filled lazily. The constructor picks menu captions from the current
' culture, builds the controls and seeds the tree with a root node. Expanding a node replaces its
' placeholder child with its sorted subfolders, once per node. Selecting a node updates the text
' box and dirCurrent. ShowDialog can first walk the tree to a given path, then shows the form and
' returns True only if OK closed it, after which SelectedDir reads dirCurrent.
imports system
imports System.Collections
imports System.Drawing
imports System.Windows.Forms
imports System.IO

Public Class fgDirChooser

	#Region " Windows Form Designer generated code "

	Friend WithEvents frmMain As System.Windows.Forms.Form
	Friend WithEvents treeView1 As System.Windows.Forms.TreeView
	Friend WithEvents textBox1 As System.Windows.Forms.TextBox
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
	Friend WithEvents mnuOK As System.Windows.Forms.MenuItem

	Protected Sub Dispose(ByVal disposing As Boolean)
		frmMain.Dispose()
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.treeView1 = New System.Windows.Forms.TreeView
		Me.ImageList1 = New System.Windows.Forms.ImageList
		Me.textBox1 = New System.Windows.Forms.TextBox
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.mnuCancel = New System.Windows.Forms.MenuItem
		Me.mnuOK = New System.Windows.Forms.MenuItem

		frmMain.SuspendLayout()

		'TreeView1
		Me.treeView1.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
		Me.treeView1.ImageIndex = 1
		Me.treeView1.ImageList = Me.ImageList1
		Me.treeView1.Location = New System.Drawing.Point(0, 20)
		Me.treeView1.Name = "treeView1"
		Me.treeView1.SelectedImageIndex = 2
		Me.treeView1.Size = New System.Drawing.Size(240, 248)
		Me.treeView1.TabIndex = 1

		'ImageList1
		Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
		Me.ImageList1.Images.Clear()
		Me.ImageList1.Images.Add(My.Resources._Resource1.Drive)
		Me.ImageList1.Images.Add(My.Resources._Resource1.Folder)
		Me.ImageList1.Images.Add(My.Resources._Resource1.openFolder)

		'textBox1
		Me.textBox1.Dock = System.Windows.Forms.DockStyle.Top
		Me.textBox1.Location = New System.Drawing.Point(0, 0)
		Me.textBox1.Name = "textBox1"
		Me.textBox1.Size = New System.Drawing.Size(240, 21)
		Me.textBox1.TabIndex = 0

		'MainMenu1
		Me.MainMenu1.MenuItems.Add(Me.mnuCancel)
		Me.MainMenu1.MenuItems.Add(Me.mnuOK)

		'mnuCancel
		Me.mnuCancel.Text = cCancel
		'mnuOK
		Me.mnuOK.Text = cOK

		' Form1
		frmMain.AutoScaleMode = AutoScaleMode.Inherit
		frmMain.ClientSize = New System.Drawing.Size(240, 268)
		frmMain.Controls.Add(textBox1)
		frmMain.Controls.Add(treeView1)
		frmMain.Menu = MainMenu1
		frmMain.Name = "frmDirChooser"
		frmMain.Text = "Dir-Chooser"

		frmMain.ResumeLayout(False)

	End Sub

#End Region

	''' <summary>
	''' Set by node selection and by NavigateToDir; Nothing until one of them runs.
	''' </summary>
	Private dirCurrent As DirectoryInfo
	''' <summary>
	''' Reset to False before each show and set to True only by the OK menu item.
	''' </summary>
	Private bDialogReturn As Boolean

	''' <summary>
	''' Scratch list reused by every ListDirs call, hence cleared there before each listing.
	''' </summary>
	Private alSubDirs As New ArrayList

	''' <summary>
	''' Tree node that records whether its real children have been listed, so ListDirs reads the
	''' disk only on its first expansion.
	''' </summary>
	Private Class _DirNode
		Inherits TreeNode
		Private blnIsVisited As Boolean = False
		Public Property Visited() As Boolean
			Get
				Return blnIsVisited
			End Get
			Set(ByVal value As Boolean)
				blnIsVisited = value
			End Set
		End Property
	End Class

#Region " Constructors, Destructor "

	Private cCancel As String
	Private cOK As String

	''' <summary>
	''' frmMain must exist and cCancel/cOK must be set before InitializeComponent, which builds
	''' controls on the form and copies these captions into the menu; InitTree then needs those
	''' controls.
	''' </summary>
	Public Sub New()
		'Setting of Language for Menue-Texts
		frmMain = New Form
		Dim myLang As String
		myLang = System.Globalization.CultureInfo.CurrentCulture.ToString
		'Culture name is e.g. "de-DE" included the region
		If myLang = "de-DE" Then
			cCancel = "Abbruch"
			cOK = "OK"
		ElseIf myLang = "it-IT" Then
			cCancel = "Cancella"
			cOK = "OK"
		ElseIf myLang = "fr-FR" Then
			cCancel = "Abandon"
			cOK = "OK"
		Else
			cCancel = "Cancel"
			cOK = "OK"
		End If
		InitializeComponent()

		InitTree()
	End Sub

#End Region

#Region " Public Functions "

	''' <summary>
	''' With a path, navigates there; without one, selects the root only if nothing has been
	''' selected yet, so a reused dialog keeps its last choice.
	''' </summary>
	Public Function ShowDialog(Optional ByVal strPath As String = "") As Boolean
		If strPath <> "" Then
			NavigateToDir(strPath)
		ElseIf dirCurrent Is Nothing Then
			treeView1.SelectedNode = treeView1.Nodes(0)
		End If

		' show dialog; closing it by its close box is no OK
		bDialogReturn = False
		' Blocks until a menu item or the close box closes the form.
		frmMain.ShowDialog()

		' return user selection
		Return bDialogReturn
	End Function

	Public ReadOnly Property SelectedDir() As String
		Get
			Return dirCurrent.FullName
		End Get
	End Property

	Public Property DialogTitel() As String
		Get
			Return frmMain.Text
		End Get
		Set(ByVal Value As String)
			frmMain.Text = Value
		End Set
	End Property

	Public Property mnuCanceltext() As String
		Get
			Return mnuCancel.Text
		End Get
		Set(ByVal Value As String)
			mnuCancel.Text = Value
		End Set
	End Property

	Public Property mnuOKtext() As String
		Get
			Return mnuOK.Text
		End Get
		Set(ByVal Value As String)
			mnuOK.Text = Value
		End Set
	End Property

#End Region

#Region " Private Functions "

	''' <summary>
	''' Forms taller than 350 get 32x32 icons. Expanding the root at the end raises BeforeExpand,
	''' which lists the root's subfolders in place of the placeholder.
	''' </summary>
	Private Sub InitTree()
		' small devices
		If frmMain.Height > 350 Then ImageList1.ImageSize = New Size(32, 32)
		' textBox1
		textBox1.Text = "\"
		' treeView1
		treeView1.Top = textBox1.Height
		treeView1.Height = frmMain.Height - textBox1.Height

		treeView1.Nodes.Clear()

		Dim node As New _DirNode
		node.Text = "\"
		node.ImageIndex = 0
		node.SelectedImageIndex = 0
		' The placeholder child makes the node show an expand glyph before its folders are read.
		node.Nodes.Add("dummy")

		treeView1.Nodes.Add(node)
		treeView1.Nodes(0).Expand()
	End Sub

	''' <summary>
	''' For example "\Windows\Fonts\" is trimmed to "\Windows\Fonts" and split into {"", "Windows",
	''' "Fonts"}; index 0 is the empty part before the leading separator and stands for the root
	''' node, so FindDir starts at depth 1. A bad, missing or root path selects the root instead.
	''' </summary>
	Private Sub NavigateToDir(ByVal strPath As String)
		Dim strSeparator As String = System.IO.Path.DirectorySeparatorChar
		' remove last backslash if present
		If strPath.EndsWith(strSeparator) And strPath.Length > 1 Then
			strPath = strPath.Remove(strPath.Length - 1, 1)
		End If
		' try to cast string to directoryinfo
		Try
			dirCurrent = New DirectoryInfo(strPath)
		Catch ex As ArgumentException
			treeView1.SelectedNode = treeView1.Nodes(0)
			Exit Sub
		End Try
		' if directory does not exist, abort
		If Not dirCurrent.Exists Or dirCurrent.FullName = "\" Then
			treeView1.SelectedNode = treeView1.Nodes(0)
			Exit Sub
		End If
		' split to folders
		Dim arrFolder() As String = strPath.Split(strSeparator.ToCharArray)
		' list root items
		Dim node As _DirNode = treeView1.Nodes(0)
		' then search node for requested path
		FindDir(node, 1, arrFolder)
		node = Nothing
	End Sub

	''' <summary>
	''' Expanding the node lists its children first, then each child whose text matches
	''' arrFolders(intDepth) case-insensitively is searched one level deeper. When intDepth reaches
	''' the array length, that node is selected. If no child matches, the selection is left
	''' unchanged.
	''' </summary>
	Private Sub FindDir(ByVal node As _DirNode, ByVal intDepth As Short, ByVal arrFolders() As String)
		' next node
		Dim child As _DirNode

		' search complete ?
		If intDepth < arrFolders.Length Then
			' list items
			node.Expand()
			For Each child In node.Nodes
				' check if child folder = current folder
				If child.Text.ToLower = arrFolders(intDepth).ToLower Then
					' repeat procedure one level deeper
					FindDir(child, CShort(intDepth + 1), arrFolders)
				End If
			Next
			child = Nothing
		Else
			' select node and give it the focus
			treeView1.SelectedNode = node
			treeView1.Focus()
		End If
	End Sub

	''' <summary>
	''' Node FullPath joins texts with "\", so below the root "\" it yields paths such as
	''' "\\Windows", which ValidatePath turns into "\Windows".
	''' </summary>
	Private Sub ListDirs(ByVal fromNode As _DirNode)
		Dim dirRoot As DirectoryInfo
		Dim item As _DirNode
		Dim subitem As DirectoryInfo
		Dim i As Integer


		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

		If Not fromNode.Visited Then

			dirRoot = New DirectoryInfo(ValidatePath(fromNode.FullPath))

			' remove existing child items
			fromNode.Nodes.Clear()

			' alSubDirs is shared between calls and must be cleared before each listing.
			alSubDirs.Clear()

			'Sort Dirs
			Dim dirs As DirectoryInfo() = dirRoot.GetDirectories

			'Add the subdirs to an array
			For Each subitem In dirs
				' Full paths are stored as strings so the Sort below orders folders alphabetically
				' by path.
				alSubDirs.Add(ValidatePath(subitem.FullName))
			Next


			'Lists the elements of the array
			alSubDirs.Sort()
			For i = 0 To alSubDirs.Count - 1
				subitem = New DirectoryInfo(CStr(alSubDirs.Item(i)))

				item = New _DirNode
				item.Text = subitem.Name

				' check if folder contains subdirs - if not, then don't put a dummy-node in the treeView!
				Try
					' Folders whose listing throws, for example because access is denied, get no
					' placeholder and so no expand glyph.
					If HasSubDirs(New DirectoryInfo(subitem.FullName)) Then
						item.Nodes.Add("dummy")
					End If
				Catch
					' ignore
				End Try

				fromNode.Nodes.Add(item)


			Next

			' tag treenode as visited
			fromNode.Visited = True

		End If

		System.Windows.Forms.Cursor.Current = Cursors.Default
	End Sub

	Private Function HasSubDirs(ByVal dir As DirectoryInfo) As Boolean
		Return (dir.GetDirectories.Length > 0)
	End Function

	''' <summary>
	''' Removes the second character of a leading "\\", turning "\\Windows" into "\Windows".
	''' </summary>
	Private Function ValidatePath(ByVal strPath As String) As String
		If strPath.StartsWith("\\") Then
			Return strPath.Remove(1, 1)
		End If
		Return strPath
	End Function

#End Region

#Region " Events "

	''' <summary>
	''' BeforeExpand runs before the children are shown, so the placeholder is replaced in time.
	''' </summary>
	Private Sub treeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeView1.BeforeExpand
		' list directoy structure
		ListDirs(e.Node)
	End Sub

	Private Sub treeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeView1.AfterSelect
		' set path in textbox and select it
		Try
			textBox1.Text = ValidatePath(e.Node.FullPath)
			dirCurrent = New DirectoryInfo(ValidatePath(e.Node.FullPath))
		Catch ex As ObjectDisposedException
			dirCurrent = Nothing
		End Try
	End Sub

	''' <summary>
	''' This handler and the KeyPress handler below swallow every key, keeping the text box
	''' display-only.
	''' </summary>
	Private Sub textBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textBox1.KeyDown
		e.Handled = True
	End Sub

	Private Sub textBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textBox1.KeyPress
		e.Handled = True
	End Sub

	Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
		' set return value = false (cancel)
		bDialogReturn = False
		' close form
		frmMain.Close()
	End Sub

	''' <summary>
	''' The flag is set before Close so that ShowDialog returns True.
	''' </summary>
	Private Sub mnuOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOK.Click
		' set return value = true (ok: selected item)
		bDialogReturn = True
		' close form
		frmMain.Close()
	End Sub

#End Region

End Class
