' Dialog for choosing the files and folders that a mirror will hold, with a browse pane for the
' local disks and a pane showing the current selection. The shared state is userSelectedItems, a
' Hashtable from full path to FileInfo or DirectoryInfo, and relativePaths, from full path to the
' DirectoryInfo used as a relative root; Load seeds both from mirrorItems and mirrorRelativePaths
' when these are assigned. Each folder node starts with a "*" placeholder child, which AfterSelect
' or AfterExpand replaces with the real subfolders, and each ListView shows the node stored in its
' Tag. Add and Remove edit the Hashtables and then rebuild the selection tree from the drive roots
' of the selected paths.
Option Strict On

Imports System.IO
Imports System.Windows.Forms
Imports System.Management
Imports Gofer

''' <summary>
''' Windows Forms dialog; the OK button only sets DialogResult, and the chosen content is left in
''' the public Hashtables below.
''' </summary>
Public Class frmFileFolderSelector
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared helper used for every error report, which passes the exception text to HandleError,
    ''' and for turning byte counts into a display size with a unit.
    ''' </summary>
    Dim goferHelper As New GoferTools
    Dim drivesCollection As ManagementObjectCollection = Nothing
    Dim refreshDriveCollection As Boolean = False
    ''' <summary>
    ''' Cleared by lstMyComputer_ItemActivate while it expands ancestor nodes in code; while False,
    ''' trvMyComputer_AfterExpand returns at once instead of clearing and rebuilding the expanded
    ''' node's children.
    ''' </summary>
    Dim handletrvMyComputerExpandEvent As Boolean = True
    ''' <summary>
    ''' Read by trvSelContent_AfterExpand the same way; while False that handler does nothing.
    ''' </summary>
    Dim handletrvSelContentExpandEvent As Boolean = True

    ' NOTE the keys represent the root paths (e.g.c:\dir1\file.txt or c:\dir1)
    ' while the items are FileInfo or DirectoryInfo objects
    Public mirrorItems As Hashtable = Nothing
    ''' <summary>
    ''' Optional input like mirrorItems, keyed by full folder path; Load copies each of its entries
    ''' into relativePaths.
    ''' </summary>
    Public mirrorRelativePaths As Hashtable = Nothing
    ''' <summary>
    ''' Working selection, keyed by FullName with a FileInfo or DirectoryInfo value. A folder added
    ''' as a whole also gets one entry for each file and subfolder under it, so membership tests
    ''' here work on single paths. Keys compare case-sensitively, which is the default for a
    ''' Hashtable of strings.
    ''' </summary>
    Public userSelectedItems As New Hashtable
    ''' <summary>
    ''' Folders to treat as relative roots, keyed by FullName; a whole-folder add records that
    ''' folder, and a single-file add records the file's folder.
    ''' </summary>
    Public relativePaths As New Hashtable
    
    ''' <summary>
    ''' Runs in two guarded stages: a cosmetic button style change whose errors are swallowed, then
    ''' the seeding and filling of both trees, whose errors are reported.
    ''' </summary>
    Private Sub frmFileFolderSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Both conditions must hold: Windows version 5.1 or later, and a .manifest file beside
            ' the executable. And, not AndAlso, is used, so File.Exists runs even on older
            ' versions.
            If Environment.OSVersion.Version >= New Version(5, 1) And _
                File.Exists(Application.ExecutablePath & ".manifest") Then
                ' Use flat style when running on Windows xp and manifest file exists
                For i As Integer = 0 To controls.Count - 1
                    ' If control inherits from button base set flat style 
                    If Me.Controls(i).GetType.BaseType Is GetType(ButtonBase) Then
                        ' Only the immediate base type is compared, so Button, CheckBox and
                        ' RadioButton match while a class derived from Button would not;
                        ' FlatStyle.System hands the drawing to the operating system.
                        CType(Me.Controls(i), ButtonBase).FlatStyle = Windows.Forms.FlatStyle.System
                    End If

                    ' Children are handled after their container, so buttons inside panels or
                    ' group boxes get the same style.
                    RecursivelyFormatForWinXP(Me.Controls(i))
                Next
            End If

        Catch ex As Exception
            ' do nothing here
        End Try

        Try
            ' The wait cursor covers the WMI drive queries and folder reads below; Finally
            ' restores it even when an error is reported.
            Me.Cursor = Cursors.WaitCursor

            ' When mirrorItems has been assigned before Load, each of its entries is copied into
            ' userSelectedItems, so later adds and removes change only userSelectedItems and leave
            ' mirrorItems as it was.
            If Not mirrorItems Is Nothing Then
                ' This form has been called to edit files and folders within a mirror
                For Each key As String In mirrorItems.Keys
                    Dim value As Object = mirrorItems(key)

                    ' Hashtable.Add throws on a duplicate key; the outer Catch would then report
                    ' the error, and neither tree would be filled.
                    userSelectedItems.Add(key, value)
                Next
            End If

            If Not mirrorRelativePaths Is Nothing Then
                For Each key As String In mirrorRelativePaths.Keys
                    Dim value As Object = mirrorRelativePaths(key)
                    ' Copied the same way into relativePaths, which is empty on a new form.
                    relativePaths.Add(key, value)
                Next
            End If

            ' The order matters for the second call: PopulateSelectedExplorer derives its drive
            ' roots from userSelectedItems, so the copies above must come first.
            PopulateMyComputerExplorer()
            PopulateSelectedExplorer()
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first, applying the same immediate-base-type test as Load to
    ''' each child at every level; any error silently ends the walk at that level.
    ''' </summary>
    Private Sub RecursivelyFormatForWinXP(ByVal ctrl As Windows.Forms.Control)
        Dim x As Integer
        Try
            For x = 0 To ctrl.Controls.Count - 1
                ' If control inherits from button base set flat style 
                If ctrl.Controls(x).GetType.BaseType Is GetType(ButtonBase) Then
                    CType(ctrl.Controls(x), ButtonBase).FlatStyle = Windows.Forms.FlatStyle.System
                End If

                If ctrl.Controls.Count > 0 Then
                    ' Recursing into each child reaches controls nested at any depth; a child with
                    ' no controls just runs an empty loop.
                    RecursivelyFormatForWinXP(ctrl.Controls(x))
                End If

            Next
        Catch ex As Exception
            ' do nothing here
        End Try
    End Sub

    ''' <summary>
    ''' Returns the WMI Win32_LogicalDisk DriveType of a drive, which callers use directly as the
    ''' node's image index. Example: "C:\" is trimmed to "C:", giving the object path
    ''' win32_logicaldisk.deviceid="C:". On any error, the error is reported and the function
    ''' returns 0, the Integer default.
    ''' </summary>
    Private Function GetDriveType(ByVal drive As String) As Integer
        Try

            If drive.EndsWith("\") Then
                drive = drive.TrimEnd("\"c)
            End If

            'get access to information on driev c (or any other drive)="win32_logicaldisk.deviceid=""C:"""
            Dim query As String = "win32_logicaldisk.deviceid=""" & drive & """"
            ' Using disposes the ManagementObject once the property has been read; the DriveType
            ' value goes through its string form to reach Integer.
            Using oDrive As ManagementObject = New ManagementObject(query)
                Return CInt(oDrive("DriveType").ToString)
            End Using

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the My Computer tree from scratch, so all expansion is lost. Each root node gets a
    ''' "*" child only so that the tree shows an expander; the real subfolders replace it when the
    ''' node is selected or expanded.
    ''' </summary>
    Private Sub PopulateMyComputerExplorer()
        Try
            trvMyComputer.BeginUpdate()

            trvMyComputer.Nodes.Clear()

            Try
                ' The leading space is part of the node text. A failure to resolve either special
                ' folder is ignored, so the drive list below is still built.
                Dim dNode As New TreeNode(" Desktop")
                dNode.Tag = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
                dNode.Nodes.Add("*")
                trvMyComputer.Nodes.Add(dNode)

                dNode = New TreeNode(" My Documents")
                dNode.Tag = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
                dNode.Nodes.Add("*")
                trvMyComputer.Nodes.Add(dNode)

            Catch ex As Exception

            End Try

            For Each drive As String In System.Environment.GetLogicalDrives
                ' Any drive whose name starts with "A:" is left out; every other logical drive
                ' gets a node tagged with the DirectoryInfo of its root.
                If Not drive.StartsWith("A:") Then

                    Dim dNode As New TreeNode(drive)
                    ' One WMI query per drive; the result picks the image from the tree's image
                    ' list, and the selected image is set to match so that the icon does not
                    ' change on selection.
                    dNode.ImageIndex = GetDriveType(drive)
                    dNode.SelectedImageIndex = dNode.ImageIndex
                    dNode.Tag = New DirectoryInfo(drive)
                    dNode.Nodes.Add("*")
                    trvMyComputer.Nodes.Add(dNode)
                End If
            Next

        Catch ex As System.IO.IOException
            ' IO and access errors end the build without a report and keep whatever nodes were
            ' already added; Finally still calls EndUpdate so the tree repaints.
            Exit Sub
        Catch ex As UnauthorizedAccessException
            Exit Sub
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
            Exit Sub
        Finally
            trvMyComputer.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Fills an expanded node's children from disk. The list pane is rebuilt as well, but only when
    ''' lstMyComputer.Tag is this same node, meaning the list currently shows it; expanding any
    ''' other node leaves the list alone.
    ''' </summary>
    Private Sub trvMyComputer_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMyComputer.AfterExpand
        Try
            ' This handles the case where clicking the + on a node fires this expand event rather than the afterselect

            If Not handletrvMyComputerExpandEvent Then
                Exit Sub
            End If

            ' Using the My Computer pane makes Add the active action and disables Remove; the
            ' Selected Content handlers do the reverse.
            btnAddContent.Enabled = True
            btnRemoveContent.Enabled = False

            If Not e.Node.Tag Is Nothing Then
                If e.Node.Tag.GetType Is GetType(DirectoryInfo) Then
                    Try
                        ' Clearing first removes the "*" placeholder and any stale children, so
                        ' repeated expands never duplicate nodes.
                        e.Node.Nodes.Clear()
                        If CType(lstMyComputer.Tag, TreeNode) Is e.Node Then
                            lstMyComputer.BeginUpdate()
                            lstMyComputer.Items.Clear()
                        End If
                        Dim dResult As DirectoryInfo = CType(e.Node.Tag, DirectoryInfo)
                        ' GetDirectories can throw for an unreadable folder; the outer Catch
                        ' clauses swallow that, and the node keeps whatever was added before the
                        ' failure.
                        For Each dirItem As DirectoryInfo In dResult.GetDirectories
                            Try
                                ' Each subfolder gets its own placeholder so it can be expanded in
                                ' turn; an error for one subfolder skips only that subfolder.
                                Dim tNode As New TreeNode(dirItem.Name)
                                tNode.Tag = dirItem
                                tNode.Nodes.Add("*")
                                tNode.ImageIndex = 0
                                tNode.SelectedImageIndex = tNode.ImageIndex
                                e.Node.Nodes.Add(tNode)

                                If CType(lstMyComputer.Tag, TreeNode) Is e.Node Then
                                    Dim lvItem As New ListViewItem(dirItem.Name)
                                    lvItem.SubItems.Add("")
                                    lvItem.SubItems.Add("Folder")
                                    lvItem.SubItems.Add(dirItem.LastWriteTime.ToString)
                                    ' The list item holds the tree node rather than the
                                    ' DirectoryInfo; ItemActivate and btnAddContent_Click rely on
                                    ' this to navigate to the folder or add it.
                                    lvItem.Tag = tNode
                                    lvItem.ImageIndex = 0
                                    lvItem.StateImageIndex = lvItem.ImageIndex
                                    lvItem.ForeColor = tNode.ForeColor
                                    lstMyComputer.Items.Add(lvItem)
                                End If

                            Catch ex As PathTooLongException

                            Catch ex As IOException

                            Catch ex As UnauthorizedAccessException

                            End Try
                        Next

                        If CType(lstMyComputer.Tag, TreeNode) Is e.Node Then
                            ' Files appear only in the list pane, never as tree nodes, and only
                            ' while the list shows this node.
                            For Each fInfo As FileInfo In dResult.GetFiles
                                Try
                                    Dim fileSize As Long
                                    Dim item As New ListViewItem(fInfo.Name)
                                    Dim measure As String = ""
                                    ' szData joins the number returned here, a space and the unit
                                    ' held in measure.
                                    fileSize = goferHelper.GetCorrectMeasurement(fInfo.Length, measure)
                                    Dim szData As String = fileSize.ToString & " " & measure
                                    item.SubItems.Add(szData)
                                    item.SubItems.Add(fInfo.Extension)
                                    item.SubItems.Add(fInfo.LastWriteTime.ToString)
                                    item.Tag = fInfo
                                    ' In both panes, folders use image index 0 and files use index
                                    ' 7 of the list's image list.
                                    item.ImageIndex = 7
                                    item.StateImageIndex = item.ImageIndex
                                    lstMyComputer.Items.Add(item)
                                Catch ex As PathTooLongException

                                Catch ex As IOException

                                Catch ex As UnauthorizedAccessException

                                End Try
                            Next
                        End If
                    Catch ex As PathTooLongException

                    Catch ex As IOException

                    Catch ex As UnauthorizedAccessException

                    End Try
                End If
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            ' Keep list in sorted order.
            lstMyComputer.Sorting = SortOrder.Ascending
            ' Every repopulation resets sorting to column 0, so a column chosen through
            ' ColumnClick holds only until the next folder is shown.
            lstMyComputer.ListViewItemSorter = New ListViewItemComparer(0)
            lstMyComputer.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selected folder: records the node in lstMyComputer.Tag, rebuilds its tree
    ''' children, fills the list with subfolders and then files, and writes the folder's full path
    ''' into the address box.
    ''' </summary>
    Private Sub trvMyComputer_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMyComputer.AfterSelect

        Try
            btnAddContent.Enabled = True
            btnRemoveContent.Enabled = False

            If Not e.Node Is Nothing Then
                If Not e.Node.Tag Is Nothing Then
                    If e.Node.Tag.GetType Is GetType(DirectoryInfo) Then
                        Try
                            ' Set before anything else, so that AfterExpand can later tell that
                            ' this node is the one the list displays.
                            lstMyComputer.Tag = e.Node
                            lstMyComputer.BeginUpdate()
                            lstMyComputer.Items.Clear()
                            ' Children are rebuilt on every selection, so selecting a node again
                            ' reads its folder from disk again; btnAddContent_Click uses this to
                            ' refresh.
                            e.Node.Nodes.Clear()
                            Dim dResult As DirectoryInfo = CType(e.Node.Tag, DirectoryInfo)
                            For Each dirItem As DirectoryInfo In dResult.GetDirectories
                                Try
                                    Dim tNode As New TreeNode(dirItem.Name)
                                    tNode.Tag = dirItem
                                    tNode.Nodes.Add("*")
                                    tNode.ImageIndex = 0
                                    tNode.SelectedImageIndex = tNode.ImageIndex
                                    e.Node.Nodes.Add(tNode)

                                    Dim lvItem As New ListViewItem(dirItem.Name)
                                    lvItem.SubItems.Add("")
                                    lvItem.SubItems.Add("Folder")
                                    lvItem.SubItems.Add(dirItem.LastWriteTime.ToString)
                                    lvItem.Tag = tNode
                                    lvItem.ImageIndex = 0
                                    lvItem.StateImageIndex = lvItem.ImageIndex
                                    lvItem.ForeColor = tNode.ForeColor
                                    lstMyComputer.Items.Add(lvItem)
                                Catch ex As PathTooLongException

                                Catch ex As IOException

                                Catch ex As UnauthorizedAccessException

                                End Try
                            Next
                            For Each fInfo As FileInfo In dResult.GetFiles
                                Try
                                    Dim fileSize As Long
                                    Dim item As New ListViewItem(fInfo.Name)
                                    Dim measure As String = ""
                                    fileSize = goferHelper.GetCorrectMeasurement(fInfo.Length, measure)
                                    Dim szData As String = fileSize.ToString & " " & measure
                                    item.SubItems.Add(szData)
                                    item.SubItems.Add(fInfo.Extension)
                                    item.SubItems.Add(fInfo.LastWriteTime.ToString)
                                    item.Tag = fInfo
                                    item.ImageIndex = 7
                                    item.StateImageIndex = item.ImageIndex
                                    lstMyComputer.Items.Add(item)
                                Catch ex As PathTooLongException

                                Catch ex As IOException

                                Catch ex As UnauthorizedAccessException

                                End Try
                            Next
                            ' Reached only when both listings succeed; if GetDirectories or
                            ' GetFiles throws, the address box keeps the previous path.
                            cmbAddress.Text = dResult.FullName
                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            ' Keep list in sorted order.
            lstMyComputer.Sorting = SortOrder.Ascending
            lstMyComputer.ListViewItemSorter = New ListViewItemComparer(0)
            lstMyComputer.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Double-click or Enter on a folder item navigates to that folder. Only a single selected item
    ''' tagged with a TreeNode qualifies; file items do nothing.
    ''' </summary>
    Private Sub lstMyComputer_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMyComputer.ItemActivate
        Try
            btnAddContent.Enabled = True
            btnRemoveContent.Enabled = False


            If lstMyComputer.SelectedItems.Count = 1 Then
                If Not lstMyComputer.SelectedItems(0).Tag Is Nothing Then
                    If lstMyComputer.SelectedItems(0).Tag.GetType Is GetType(TreeNode) Then
                        Dim tNode As TreeNode = CType(lstMyComputer.SelectedItems(0).Tag, TreeNode)

                        ' Expansion events are suppressed while ancestors are expanded in code.
                        ' Otherwise AfterExpand on the parent would clear and recreate its
                        ' children, and tNode, held by the list item, would no longer be in the
                        ' tree.
                        handletrvMyComputerExpandEvent = False

                        Dim parentNode As TreeNode = tNode.Parent
                        While Not parentNode Is Nothing
                            ' Walks upward from the parent so that every ancestor is open and
                            ' tNode is visible.
                            parentNode.Expand()
                            parentNode = parentNode.Parent
                        End While

                        tNode.Expand()

                        ' Selecting raises AfterSelect, which is not suppressed, so the list now
                        ' shows tNode's folder and its children are read from disk.
                        trvMyComputer.SelectedNode = tNode
                        handletrvMyComputerExpandEvent = True
                    End If
                End If
            End If

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            lstMyComputer.EndUpdate()
            ' Reset again in Finally, so an error cannot leave expansion handling switched off for
            ' the rest of the form's life.
            handletrvMyComputerExpandEvent = True

        End Try
    End Sub

  
    ''' <summary>
    ''' Picks the sort column; a new comparer is created on each click with the index of the clicked
    ''' column.
    ''' </summary>
    Private Sub lstMyComputer_ColumnClick(ByVal sender As Object, _
                 ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstMyComputer.ColumnClick

        Try
            ' Assign the ListViewItemComparer to the ListView.
            lstMyComputer.ListViewItemSorter = New ListViewItemComparer(e.Column)
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A selection change in the list keeps Add as the active action.
    ''' </summary>
    Private Sub lstMyComputer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMyComputer.SelectedIndexChanged
        Try
            btnAddContent.Enabled = True
            btnRemoveContent.Enabled = False
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A mouse press on the tree also clears the list selection, so btnAddContent_Click falls
    ''' through to the tree's selected node rather than a leftover list item.
    ''' </summary>
    Private Sub trvMyComputer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvMyComputer.MouseDown
        Try
            btnAddContent.Enabled = True
            btnRemoveContent.Enabled = False
            lstMyComputer.SelectedItems.Clear()
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lstMyComputer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMyComputer.MouseDown
        Try
            btnAddContent.Enabled = True
            btnRemoveContent.Enabled = False

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the current My Computer choice to the selection. A selected list item takes precedence
    ''' over the tree, and only the first selected list item is used, even when several are
    ''' selected. The Selected Content tree is rebuilt afterwards.
    ''' </summary>
    Private Sub btnAddContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddContent.Click
        Try
            If lstMyComputer.SelectedItems.Count > 0 Then
                If Not lstMyComputer.SelectedItems(0).Tag Is Nothing Then
                    If lstMyComputer.SelectedItems(0).Tag.GetType Is GetType(TreeNode) Then
                        Dim tNode As TreeNode = CType(lstMyComputer.SelectedItems(0).Tag, TreeNode)
                        Dim dirinfo As DirectoryInfo
                        ' A list item tagged with a TreeNode always stands for a folder, since
                        ' only folder items are tagged with nodes.
                        dirinfo = CType(tNode.Tag, DirectoryInfo)
                        AddDirectory(dirinfo)
                        ' A folder added as a whole is its own relative root.
                        AddRelativeDirectory(dirinfo)
                        ' Force refresh of explorer
                        Dim sNode As TreeNode = trvMyComputer.SelectedNode
                        ' Clearing SelectedNode and assigning it again raises AfterSelect for
                        ' sNode, which rereads the folder into the tree and the list.
                        trvMyComputer.SelectedNode = Nothing
                        trvMyComputer.SelectedNode = sNode
                        trvMyComputer.Refresh()
                        lstMyComputer.Refresh()

                    ElseIf lstMyComputer.SelectedItems(0).Tag.GetType Is GetType(FileInfo) Then
                        Dim selFile As FileInfo = CType(lstMyComputer.SelectedItems(0).Tag, FileInfo)
                        AddFile(selFile)
                        ' A file added on its own has its folder as relative root.
                        AddRelativeDirectory(selFile.Directory)
                        lstMyComputer.Refresh()

                    End If
                End If
            ElseIf Not trvMyComputer.SelectedNode Is Nothing Then
                If Not trvMyComputer.SelectedNode.Tag Is Nothing Then
                    If trvMyComputer.SelectedNode.Tag.GetType Is GetType(DirectoryInfo) Then
                        Dim dirinfo As DirectoryInfo
                        dirinfo = CType(trvMyComputer.SelectedNode.Tag, DirectoryInfo)
                        AddDirectory(dirinfo)
                        AddRelativeDirectory(dirinfo)
                        ' Force refresh of explorer
                        Dim sNode As TreeNode = trvMyComputer.SelectedNode
                        trvMyComputer.SelectedNode = Nothing
                        trvMyComputer.SelectedNode = sNode
                        trvMyComputer.Refresh()
                    End If
                End If
            End If

            ' Runs on every path, including when nothing was chosen; the tree is rebuilt
            ' collapsed, with one root for each drive in the selection.
            PopulateSelectedExplorer()
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            ' The add methods write progress to the status bar; it is reset here, even after an
            ' error.
            StatusBar1.Text = "Idle"
            StatusBar1.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the folder, each file directly inside it and, through recursion, every subfolder below
    ''' it, each under its own FullName key. Paths already present are skipped, so adding a folder
    ''' that overlaps an earlier selection does not throw. The argument is ByRef but is never
    ''' reassigned.
    ''' </summary>
    Private Sub AddDirectory(ByRef dirInfo As DirectoryInfo)
        Try
            ' Recursively add all files and sub directories.
            Dim files() As FileInfo
            Dim fInfo As FileInfo

            Dim subDirs As DirectoryInfo()
            Dim subDir As DirectoryInfo

            Try
                If Not userSelectedItems.Contains(dirInfo.FullName) Then
                    userSelectedItems.Add(dirInfo.FullName, dirInfo)
                End If

                ' Refresh forces a repaint while this walk runs inside the click handler.
                StatusBar1.Text = "Adding " & dirInfo.FullName
                StatusBar1.Refresh()

                ' If listing the files fails, all of the folder's contents are skipped, but the
                ' folder's own entry added above stays.
                files = dirInfo.GetFiles
                For Each fInfo In files
                    Try
                        If Not userSelectedItems.Contains(fInfo.FullName) Then
                            userSelectedItems.Add(fInfo.FullName, fInfo)
                        End If
                    Catch ex As PathTooLongException

                    Catch ex As IOException

                    Catch ex As UnauthorizedAccessException

                    End Try
                Next

                subDirs = dirInfo.GetDirectories
                ' Each subfolder is recursed inside its own Try, so one unreadable subfolder does
                ' not stop its siblings. The recursion goes as deep as the folder tree below
                ' dirInfo.
                For Each subDir In subDirs
                    Try
                        ' Resursive call
                        AddDirectory(subDir)
                    Catch ex As PathTooLongException

                    Catch ex As IOException

                    Catch ex As UnauthorizedAccessException

                    End Try

                Next

            Catch ex As PathTooLongException

            Catch ex As IOException

            Catch ex As UnauthorizedAccessException

            End Try

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reverse of AddDirectory: removes the folder's own entry and its relative root, then every
    ''' key in userSelectedItems that lies below it.
    ''' </summary>
    Private Sub RemoveDirectory(ByRef dirInfo As DirectoryInfo)
        Try
            ' Recursively remove all files and sub directories.
            Try
                If userSelectedItems.Contains(dirInfo.FullName) Then
                    userSelectedItems.Remove(dirInfo.FullName)
                End If
                ' Only the relativePaths entry for this exact folder is removed; entries for
                ' folders beneath it stay.
                RemoveRelativeDirectory(dirInfo)

                StatusBar1.Text = "Removing " & dirInfo.FullName
                StatusBar1.Refresh()

                ' Now remove all files and folders below the folder removed. The prefix ends in a
                ' separator, so removing S:\dir1 leaves S:\dir12.
                Dim dirPath As String = dirInfo.FullName.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
                ' Matches are collected first and removed afterwards because a Hashtable cannot be
                ' changed while its Keys are being enumerated. Example: removing S:\dir1 gives
                ' dirPath S:\dir1\; S:\dir1 itself becomes S:\dir1\ and matches, S:\dir1\sub\a.txt
                ' matches, and S:\dir12 does not. For a root, S:\ trims to S: and becomes S:\
                ' again.
                Dim filenamesToRemove As New Hashtable
                For Each filename As String In userSelectedItems.Keys
                    Dim item As Object = userSelectedItems(filename)
                    Try
                        Dim dirItem As DirectoryInfo
                        Dim fi As FileInfo
                        If item.GetType Is GetType(DirectoryInfo) Then
                            ' This is a folder or sub directory name
                            dirItem = CType(item, DirectoryInfo)
                            ' StartsWith here is case-sensitive. The prefix rule described above
                            ' applies to both folders and files.
                            If (dirItem.FullName & Path.DirectorySeparatorChar).StartsWith(dirPath) Then
                                ' Found name of sub folder to be removed.
                                filenamesToRemove.Add(filename, item)
                            End If
                        ElseIf item.GetType Is GetType(FileInfo) Then
                            ' This is a file name
                            fi = CType(item, FileInfo)
                            If fi.FullName.StartsWith(dirPath) Then
                                ' Found name of file to be removed.
                                filenamesToRemove.Add(filename, item)
                            End If
                        End If

                    Catch ex As Exception

                    End Try

                Next

                For Each filename As String In filenamesToRemove.Keys
                    If userSelectedItems.ContainsKey(filename) Then
                        userSelectedItems.Remove(filename)
                    End If
                Next

            Catch ex As PathTooLongException

            Catch ex As IOException

            Catch ex As UnauthorizedAccessException

            End Try

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one file under its FullName; an existing key is left alone, so adding the same file
    ''' twice is harmless.
    ''' </summary>
    Private Sub AddFile(ByRef selFile As FileInfo)
        Try
            Try
                If Not userSelectedItems.Contains(selFile.FullName) Then
                    userSelectedItems.Add(selFile.FullName, selFile)
                End If
            Catch ex As PathTooLongException

            Catch ex As IOException

            Catch ex As UnauthorizedAccessException

            End Try

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the file's entry; the relativePaths entry for its folder, added by
    ''' btnAddContent_Click, stays.
    ''' </summary>
    Private Sub RemoveFile(ByRef selFile As FileInfo)
        Try
            Try
                If userSelectedItems.Contains(selFile.FullName) Then
                    userSelectedItems.Remove(selFile.FullName)
                End If
            Catch ex As PathTooLongException

            Catch ex As IOException

            Catch ex As UnauthorizedAccessException

            End Try

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only sets DialogResult, which closes a form shown with ShowDialog; the selection is already
    ''' held in userSelectedItems and relativePaths.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ' This is the name of the top most dir to be mirrored. It will be single folder name
    ' e.g for S:\dir1\dir2\test.txt it will be S:\dir1 
    ' for D:\test.txt it will be D:\
    Private Sub AddRelativeDirectory(ByRef dirInfo As DirectoryInfo)
        ' Records dirInfo under its FullName only when that key is absent, so adding a second file
        ' from the same folder keeps the first entry.
        Try
            If Not relativePaths.ContainsKey(dirInfo.FullName) Then
                relativePaths.Add(dirInfo.FullName, dirInfo)
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the exact FullName key only; a differently spelled path or a parent folder is not
    ''' matched.
    ''' </summary>
    Private Sub RemoveRelativeDirectory(ByRef dirInfo As DirectoryInfo)
        Try
            If relativePaths.ContainsKey(dirInfo.FullName) Then
                relativePaths.Remove(dirInfo.FullName)
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the current drives, picking up drives that have appeared or gone, and
    ''' collapses it; the list pane is not touched.
    ''' </summary>
    Private Sub lblRefreshMyComputer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRefreshMyComputer.Click
        Try
            PopulateMyComputerExplorer()
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps in the hover image from the Images folder under the start-up directory; when the file
    ''' is missing, the label keeps its current image.
    ''' </summary>
    Private Sub lblRefreshMyComputer_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRefreshMyComputer.MouseEnter
        Try
            Dim imagePath As String = Application.StartupPath
            If Not imagePath.EndsWith("\") Then
                imagePath &= "\"
            End If
            imagePath &= "Images\mRefresh_2_20x20x32_NOshadow_MouseOver.png"
            If File.Exists(imagePath) Then
                Dim oldImage As Image = lblRefreshMyComputer.Image
                lblRefreshMyComputer.Image = New Bitmap(imagePath)
                ' The old bitmap is disposed only after the label holds the new one, which
                ' releases its resources without leaving the label showing a disposed image.
                If Not oldImage Is Nothing Then oldImage.Dispose()
            End If
        Catch ex As IOException

        Catch ex As UnauthorizedAccessException

        Catch ex As PathTooLongException

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the normal image in the same way when the pointer leaves.
    ''' </summary>
    Private Sub lblRefreshMyComputer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRefreshMyComputer.MouseLeave
        Try
            Dim imagePath As String = Application.StartupPath
            If Not imagePath.EndsWith("\") Then
                imagePath &= "\"
            End If
            imagePath &= "Images\mRefresh_2_20x20x32_NOshadow.png"
            If File.Exists(imagePath) Then
                Dim oldImage As Image = lblRefreshMyComputer.Image
                lblRefreshMyComputer.Image = New Bitmap(imagePath)
                If Not oldImage Is Nothing Then oldImage.Dispose()
            End If
        Catch ex As IOException

        Catch ex As UnauthorizedAccessException

        Catch ex As PathTooLongException

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one level up from the path in the address box. Example: C:\dir1\dir2 navigates to
    ''' C:\dir1; for a root such as C:\, Parent is Nothing and nothing happens. Text that is not an
    ''' existing folder is ignored.
    ''' </summary>
    Private Sub lblMyComputerUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMyComputerUp.Click
        Try
            If Directory.Exists(cmbAddress.Text) Then
                Dim dirinfo As New DirectoryInfo(cmbAddress.Text)
                If dirinfo.Exists Then
                    Dim dirInfoParent As DirectoryInfo = dirinfo.Parent
                    If Not dirInfoParent Is Nothing Then
                        If dirInfoParent.Exists Then
                            ExpandMyComputerTreeViewToPath(dirInfoParent.FullName)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A border appears on hover and goes away on leave, so the label reads as a button.
    ''' </summary>
    Private Sub lblMyComputerUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMyComputerUp.MouseEnter
        Try
            lblMyComputerUp.BorderStyle = BorderStyle.FixedSingle
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lblMyComputerUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMyComputerUp.MouseLeave
        Try
            lblMyComputerUp.BorderStyle = BorderStyle.None
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Tries every root node, Desktop and My Documents first and then the drives, so a path inside
    ''' the desktop folder can open both its special node and its drive branch. Each match sets
    ''' SelectedNode, so the deepest match in the last matching root ends up selected.
    ''' </summary>
    Private Sub ExpandMyComputerTreeViewToPath(ByVal dirPath As String)
        Try
            trvMyComputer.BeginUpdate()
            Dim node As TreeNode
            For Each node In trvMyComputer.Nodes
                ExpandToPath(dirPath, node)
            Next
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            trvMyComputer.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Expands node when its folder is dirPath or an ancestor of it, selects it, then recurses into
    ''' its fresh children. A node off the path stops the recursion at once.
    ''' </summary>
    Private Sub ExpandToPath(ByVal dirPath As String, ByRef node As TreeNode)
        Try
            Dim dirInfo As DirectoryInfo
            If Not node Is Nothing Then

                If Directory.Exists(dirPath) Then
                    ' If the full path to the folder does not end with a separator then add one.
                    ' The child nodes get dirPath as typed, for their own Directory.Exists test.
                    Dim lowerPath As String = dirPath.ToLower
                    If Not lowerPath.EndsWith(Path.DirectorySeparatorChar) Then
                        lowerPath &= Path.DirectorySeparatorChar
                    End If

                    If Not node.Tag Is Nothing Then
                        If node.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then
                            ' Get the directoryinfo for this node and add a trailng "\" if it 
                            ' does not exist and then check if the full path of the selected folder
                            ' begins with this full path.
                            dirInfo = CType(node.Tag, DirectoryInfo)
                            Dim nodePath As String = dirInfo.FullName
                            nodePath = nodePath.ToLower
                            If Not nodePath.EndsWith(Path.DirectorySeparatorChar) Then
                                nodePath = nodePath & Path.DirectorySeparatorChar
                            End If
                            ' Both paths end in a separator and are lower-cased, so "c:\dir1\" matches
                            ' "c:\dir1\sub\" but not "c:\dir12\", and differences in case are
                            ' ignored.
                            If lowerPath.StartsWith(nodePath) Then
                                ' begins with so expand
                                node.Expand()
                                ' Handles the case where the folder selected and targee folder are the same
                                ' At this point everything up to the path to the target folder would be expanded
                                ' but not the target folder itself.
                                trvMyComputer.SelectedNode = node
                                ' Expand and the new selection go through the AfterExpand and
                                ' AfterSelect handlers, which replace the placeholder with the
                                ' real subfolders before this loop reads node.Nodes. Example: for
                                ' c:\dir1\sub, the drive c:\ matches, then dir1, then sub, and
                                ' each is selected in turn.
                                Dim childNode As TreeNode
                                For Each childNode In node.Nodes
                                    ' Children receive dirPath unchanged; each level lower-cases
                                    ' it and appends the separator on its own.
                                    ExpandToPath(dirPath, childNode)
                                Next

                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the address box navigates to the typed path; text that is not an existing folder is
    ''' ignored by ExpandToPath.
    ''' </summary>
    Private Sub cmbAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbAddress.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ExpandMyComputerTreeViewToPath(cmbAddress.Text)
            End If

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try

    End Sub

    ' Used to populate the Selected Content Explorer.
    Private Sub PopulateSelectedExplorer()

        Try
            ' Only drive roots are collected here, for example C:\ from C:\dir1\a.txt, and
            ' ArrayList.Contains keeps each root once. Lower levels are filled on demand by the
            ' AfterSelect and AfterExpand handlers, which filter by selection.
            Dim rootPaths As New ArrayList

            For Each item As Object In userSelectedItems.Values
                If item.GetType Is GetType(DirectoryInfo) Then
                    ' Dealing with a folder
                    'Build up an array list of unique root paths. TreeView keys off these.
                    Dim dirInfo As DirectoryInfo = CType(item, DirectoryInfo)
                    Dim rootPath As String = System.IO.Path.GetPathRoot(dirInfo.FullName)
                    If Not rootPaths.Contains(rootPath) Then
                        rootPaths.Add(rootPath)
                    End If

                ElseIf item.GetType Is GetType(FileInfo) Then
                    ' Dealing with a file
                    'Build up an array list of unique root paths. TreeView keys off these.
                    Dim fi As FileInfo = CType(item, FileInfo)
                    Dim rootPath As String = System.IO.Path.GetPathRoot(fi.FullName)
                    If Not rootPaths.Contains(rootPath) Then
                        rootPaths.Add(rootPath)
                    End If

                End If
            Next

            trvSelContent.BeginUpdate()
            ' Clearing both the tree and the list drops the previous view; the list stays empty
            ' until a node is selected again, because lstSelContent.Tag no longer names a node in
            ' the tree.
            trvSelContent.Nodes.Clear()

            lstSelContent.Items.Clear()


            For Each rPath As String In rootPaths
                Dim sNode As New TreeNode(rPath)
                sNode.Tag = New DirectoryInfo(rPath)
                sNode.Nodes.Add("*")
                ' Same WMI lookup as the My Computer pane, so the root icons match.
                sNode.ImageIndex = GetDriveType(rPath)
                sNode.SelectedImageIndex = sNode.ImageIndex
                trvSelContent.Nodes.Add(sNode)
            Next

        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
            Exit Sub
        Finally
            trvSelContent.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Same on-demand fill as the My Computer pane, but a subfolder appears only when it leads to
    ''' something selected, and a file only when it is selected itself; green marks entries in
    ''' userSelectedItems, and black marks folders shown only as a path to them.
    ''' </summary>
    Private Sub trvSelContent_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvSelContent.AfterExpand
        ' This handles the case where clicking the + on a node fires this expand event rather than the afterselect

        Try


            If Not handletrvSelContentExpandEvent Then
                Exit Sub
            End If

            btnAddContent.Enabled = False
            btnRemoveContent.Enabled = True

            If Not e.Node.Tag Is Nothing Then
                If e.Node.Tag.GetType Is GetType(DirectoryInfo) Then
                    Try
                        e.Node.Nodes.Clear()
                        ' As in the other pane, the list is rebuilt only while it shows this node.
                        If CType(lstSelContent.Tag, TreeNode) Is e.Node Then
                            lstSelContent.BeginUpdate()
                            lstSelContent.Items.Clear()
                        End If
                        Dim dResult As DirectoryInfo = CType(e.Node.Tag, DirectoryInfo)
                        For Each dirItem As DirectoryInfo In dResult.GetDirectories
                            Try
                                ' Only add if it has the root folder of some sub folder in user selected items
                                If IsIncludedDirSubDirOfDir(dirItem.FullName) Then
                                    Dim tNode As New TreeNode(dirItem.Name)
                                    tNode.Tag = dirItem
                                    tNode.Nodes.Add("*")
                                    tNode.ImageIndex = 0
                                    tNode.SelectedImageIndex = tNode.ImageIndex
                                    ' If it is user selected give it a different color
                                    If Me.userSelectedItems.ContainsKey(dirItem.FullName) Then
                                        tNode.ForeColor = Color.Green
                                    Else
                                        tNode.ForeColor = Color.Black
                                    End If
                                    e.Node.Nodes.Add(tNode)

                                    If CType(lstSelContent.Tag, TreeNode) Is e.Node Then
                                        Dim lvItem As New ListViewItem(dirItem.Name)
                                        lvItem.SubItems.Add("")
                                        lvItem.SubItems.Add("Folder")
                                        lvItem.SubItems.Add(dirItem.LastWriteTime.ToString)
                                        lvItem.Tag = tNode
                                        lvItem.ImageIndex = 0
                                        lvItem.StateImageIndex = lvItem.ImageIndex
                                        ' The list item copies the node's colour, so the tree and
                                        ' the list mark the folder the same way.
                                        lvItem.ForeColor = tNode.ForeColor
                                        lstSelContent.Items.Add(lvItem)
                                    End If
                                End If

                            Catch ex As PathTooLongException

                            Catch ex As IOException

                            Catch ex As UnauthorizedAccessException

                            End Try
                        Next

                        If CType(lstSelContent.Tag, TreeNode) Is e.Node Then
                            For Each fInfo As FileInfo In dResult.GetFiles
                                Try
                                    ' Only add if it is user selected
                                    If IsFileIncluded(fInfo.FullName) Then
                                        Dim fileSize As Long
                                        Dim item As New ListViewItem(fInfo.Name)
                                        Dim measure As String = ""
                                        fileSize = goferHelper.GetCorrectMeasurement(fInfo.Length, measure)
                                        Dim szData As String = fileSize.ToString & " " & measure
                                        item.SubItems.Add(szData)
                                        item.SubItems.Add(fInfo.Extension)
                                        item.SubItems.Add(fInfo.LastWriteTime.ToString)
                                        item.Tag = fInfo
                                        item.ImageIndex = 7
                                        item.StateImageIndex = item.ImageIndex
                                        If Me.userSelectedItems.ContainsKey(fInfo.FullName) Then
                                            item.ForeColor = Color.Green
                                        Else
                                            item.ForeColor = Color.Black
                                        End If
                                        lstSelContent.Items.Add(item)
                                    End If
                                Catch ex As PathTooLongException

                                Catch ex As IOException

                                Catch ex As UnauthorizedAccessException

                                End Try
                            Next
                        End If
                    Catch ex As PathTooLongException

                    Catch ex As IOException

                    Catch ex As UnauthorizedAccessException

                    End Try
                End If
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            ' Keep list in sorted order.
            lstSelContent.Sorting = SortOrder.Ascending
            lstSelContent.ListViewItemSorter = New ListViewItemComparer(0)
            lstSelContent.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a folder appears in the Selected Content tree: True when any selected folder
    ''' is this folder or lies below it, or any selected file lies in it or below it. Both sides are
    ''' lower-cased and end in a separator, so case is ignored. Example: with c:\a\b\x.txt selected,
    ''' its folder c:\a\b\ starts with c:\a\, so c:\a is shown. Errors are reported and give False.
    ''' </summary>
    Private Function IsIncludedDirSubDirOfDir(ByVal dirPath As String) As Boolean
        Try
            If Not dirPath.EndsWith(Path.DirectorySeparatorChar) Then
                dirPath &= Path.DirectorySeparatorChar
            End If
            dirPath = dirPath.ToLower

            ' Assume not included until proven otherwise, i.e. user selected with subfolders
            ' or a file that requires it parent folder.
            Dim result As Boolean = False

            For Each item As Object In userSelectedItems.Values
                If item.GetType Is GetType(DirectoryInfo) Then
                    Dim dirInfo As DirectoryInfo = CType(item, DirectoryInfo)
                    Dim itemDirPath As String = dirInfo.FullName
                    itemDirPath = itemDirPath.ToLower
                    If Not itemDirPath.EndsWith(Path.DirectorySeparatorChar) Then
                        itemDirPath &= Path.DirectorySeparatorChar
                    End If
                    ' A folder counts as shown in the Selected Content tree when some selected
                    ' folder is that folder or lies below it. Example: with c:\a\b\ selected,
                    ' c:\a\ matches but c:\ab\ does not, because of the trailing separator.
                    If itemDirPath.StartsWith(dirPath) Then
                        result = True
                        Exit For
                    End If
                ElseIf item.GetType Is GetType(FileInfo) Then
                    ' Dealing with a file
                    Dim fi As FileInfo = CType(item, FileInfo)
                    ' For a file, the test uses its containing folder, so the file's own folder is
                    ' shown too.
                    Dim itemDirPath As String = fi.DirectoryName
                    itemDirPath = itemDirPath.ToLower
                    If Not itemDirPath.EndsWith(Path.DirectorySeparatorChar) Then
                        itemDirPath &= Path.DirectorySeparatorChar
                    End If
                    If itemDirPath.StartsWith(dirPath) Then
                        result = True
                        Exit For
                    End If
                End If
            Next
            Return result
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only when some selected FileInfo has exactly this path, ignoring case; selected folders
    ''' do not count, but the files of a folder added as a whole have their own entries from
    ''' AddDirectory. Each call scans every value, and on an error the report is made and the
    ''' Boolean default, False, is returned.
    ''' </summary>
    Private Function IsFileIncluded(ByVal filename As String) As Boolean
        Try
            Dim result As Boolean = False
            For Each item As Object In userSelectedItems.Values
                If item.GetType Is GetType(FileInfo) Then
                    Dim fi As FileInfo = CType(item, FileInfo)
                    If fi.FullName.ToLower = filename.ToLower Then
                        result = True
                        Exit For
                    End If
                End If
            Next
            Return result
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Selection counterpart of trvSelContent_AfterExpand: records the node in lstSelContent.Tag,
    ''' rebuilds its children, and lists only the subfolders and files that pass the same filters,
    ''' with the same colours.
    ''' </summary>
    Private Sub trvSelContent_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvSelContent.AfterSelect
        Try
            btnAddContent.Enabled = False
            btnRemoveContent.Enabled = True

            If Not e.Node Is Nothing Then
                If Not e.Node.Tag Is Nothing Then
                    If e.Node.Tag.GetType Is GetType(DirectoryInfo) Then
                        Try
                            ' Set before filling, so that later expands of this node also refresh
                            ' the list.
                            lstSelContent.Tag = e.Node
                            lstSelContent.BeginUpdate()
                            lstSelContent.Items.Clear()
                            e.Node.Nodes.Clear()
                            Dim dResult As DirectoryInfo = CType(e.Node.Tag, DirectoryInfo)
                            For Each dirItem As DirectoryInfo In dResult.GetDirectories
                                Try
                                    ' Only add if it has the root folder of some sub folder in user selected items
                                    If IsIncludedDirSubDirOfDir(dirItem.FullName) Then
                                        Dim tNode As New TreeNode(dirItem.Name)
                                        tNode.Tag = dirItem
                                        tNode.Nodes.Add("*")
                                        tNode.ImageIndex = 0
                                        tNode.SelectedImageIndex = tNode.ImageIndex
                                        ' ContainsKey looks for an entry with exactly this
                                        ' FullName; folders present only as ancestors of a
                                        ' selection come out black.
                                        If Me.userSelectedItems.ContainsKey(dirItem.FullName) Then
                                            tNode.ForeColor = Color.Green
                                        Else
                                            tNode.ForeColor = Color.Black
                                        End If
                                        e.Node.Nodes.Add(tNode)

                                        Dim lvItem As New ListViewItem(dirItem.Name)
                                        lvItem.SubItems.Add("")
                                        lvItem.SubItems.Add("Folder")
                                        lvItem.SubItems.Add(dirItem.LastWriteTime.ToString)
                                        lvItem.Tag = tNode
                                        lvItem.ImageIndex = 0
                                        lvItem.StateImageIndex = lvItem.ImageIndex
                                        lvItem.ForeColor = tNode.ForeColor
                                        lstSelContent.Items.Add(lvItem)
                                    End If
                                Catch ex As PathTooLongException

                                Catch ex As IOException

                                Catch ex As UnauthorizedAccessException

                                End Try
                            Next
                            ' Files are read from disk and then filtered, so only files that still
                            ' exist and are selected get listed.
                            For Each fInfo As FileInfo In dResult.GetFiles
                                Try
                                    ' Only add if it is user selected
                                    If IsFileIncluded(fInfo.FullName) Then
                                        Dim fileSize As Long
                                        Dim item As New ListViewItem(fInfo.Name)
                                        Dim measure As String = ""
                                        fileSize = goferHelper.GetCorrectMeasurement(fInfo.Length, measure)
                                        Dim szData As String = fileSize.ToString & " " & measure
                                        item.SubItems.Add(szData)
                                        item.SubItems.Add(fInfo.Extension)
                                        item.SubItems.Add(fInfo.LastWriteTime.ToString)
                                        item.Tag = fInfo
                                        item.ImageIndex = 7
                                        item.StateImageIndex = item.ImageIndex
                                        If Me.userSelectedItems.ContainsKey(fInfo.FullName) Then
                                            item.ForeColor = Color.Green
                                        Else
                                            item.ForeColor = Color.Black
                                        End If
                                        lstSelContent.Items.Add(item)
                                    End If
                                Catch ex As PathTooLongException

                                Catch ex As IOException

                                Catch ex As UnauthorizedAccessException

                                End Try
                            Next
                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            ' Keep list in sorted order.
            lstSelContent.Sorting = SortOrder.Ascending
            lstSelContent.ListViewItemSorter = New ListViewItemComparer(0)
            lstSelContent.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the item chosen in the Selected Content pane: the first selected list item if there
    ''' is one, otherwise the tree's selected folder. A drive root node also holds a DirectoryInfo,
    ''' so removing a selected root clears every entry under that root.
    ''' </summary>
    Private Sub btnRemoveContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveContent.Click
        Try
            If lstSelContent.SelectedItems.Count > 0 Then
                If Not lstSelContent.SelectedItems(0).Tag Is Nothing Then
                    If lstSelContent.SelectedItems(0).Tag.GetType Is GetType(TreeNode) Then
                        Dim tNode As TreeNode = CType(lstSelContent.SelectedItems(0).Tag, TreeNode)
                        Dim dirinfo As DirectoryInfo
                        ' Folder list items are tagged with their tree node, whose Tag holds the
                        ' DirectoryInfo.
                        dirinfo = CType(tNode.Tag, DirectoryInfo)
                        ' Removing a folder also removes every entry below it, and its relative root.
                        RemoveDirectory(dirinfo)


                    ElseIf lstSelContent.SelectedItems(0).Tag.GetType Is GetType(FileInfo) Then
                        Dim selFile As FileInfo = CType(lstSelContent.SelectedItems(0).Tag, FileInfo)
                        RemoveFile(selFile)


                    End If
                End If
            ElseIf Not trvSelContent.SelectedNode Is Nothing Then
                If Not trvSelContent.SelectedNode.Tag Is Nothing Then
                    If trvSelContent.SelectedNode.Tag.GetType Is GetType(DirectoryInfo) Then
                        Dim dirinfo As DirectoryInfo
                        dirinfo = CType(trvSelContent.SelectedNode.Tag, DirectoryInfo)
                        RemoveDirectory(dirinfo)

                    End If
                End If
            End If

            ' Rebuilt afterwards, so a drive with nothing left in the selection drops out of the
            ' tree.
            PopulateSelectedExplorer()
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        Finally
            ' RemoveDirectory writes progress to the status bar; it is reset here, even after an
            ' error.
            StatusBar1.Text = "Idle"
            StatusBar1.Refresh()
        End Try
    End Sub


    ''' <summary>
    ''' Any use of the Selected Content pane makes Remove the active action and disables Add.
    ''' </summary>
    Private Sub lstSelContent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelContent.SelectedIndexChanged

        Try
            btnAddContent.Enabled = False
            btnRemoveContent.Enabled = True
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub trvSelContent_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvSelContent.MouseDown

        Try

            btnAddContent.Enabled = False
            btnRemoveContent.Enabled = True
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lstSelContent_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSelContent.MouseDown
        Try

            btnAddContent.Enabled = False
            btnRemoveContent.Enabled = True
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same per-column sort choice as the My Computer list; the next repopulation resets it to
    ''' column 0.
    ''' </summary>
    Private Sub lstSelContent_ColumnClick(ByVal sender As Object, _
               ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstSelContent.ColumnClick

        Try
            ' Assign the ListViewItemComparer to the ListView.
            lstSelContent.ListViewItemSorter = New ListViewItemComparer(e.Column)
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

End Class
