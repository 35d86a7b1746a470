' Drives two explorer panes on the main form: a tree and list for browsing the directories and
' files recorded in currentSelectedReflection, and a tree and list for browsing the live disks.
' Both trees load lazily: each new node gets a placeholder child ("." or "*") so it can be
' expanded, and selecting or expanding it replaces the placeholder with real children. Each list's
' Tag holds the tree node it is currently showing, so an expand handler refreshes the list only
' when the list is showing that node. The handletrvReflectionExplorerExpandEvent flag shuts off
' the reflection tree's expand handler while nodes are expanded by code. CopyDirectoriesAndFiles
' copies a mixed selection of reflection folder nodes and files to a destination folder.
Imports Gofer
Imports System.IO
Imports Microsoft.Win32
Imports MirrorCompress
Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies a list that mixes reflection tree nodes (whose string Tag is a source path) and
    ''' FileInfo objects into destinationPath. Folder nodes go through the reflection's
    ''' CopyDirectoryAndContentsToLocation. FileInfo entries are copied straight from their path on
    ''' disk.
    ''' </summary>
    Private Sub CopyDirectoriesAndFiles(ByRef list As ArrayList, destinationPath As String)
        Try
            ' Nothing is copied unless the list exists, a reflection is selected and its
            ' CheckIfArchived returns True.
            If list Is Nothing = False AndAlso currentSelectedReflection Is Nothing = False AndAlso currentSelectedReflection.CheckIfArchived Then

                ' The trailing backslash lets folder and file names be appended directly below,
                ' e.g. "D:\Restore" becomes "D:\Restore\".
                If destinationPath.EndsWith("\") = False Then destinationPath += "\"

                ' Items of any type other than TreeNode or FileInfo are skipped.
                For Each objToRestore As Object In list
                    If objToRestore.GetType Is GetType(Windows.Forms.TreeNode) Then

                        Dim treeNode As TreeNode
                        treeNode = DirectCast(objToRestore, TreeNode)

                        'get the path from the tag
                        If treeNode.Tag.GetType Is GetType(String) Then
                            Dim treeNodeTag As String
                            treeNodeTag = CType(treeNode.Tag, String)

                            'check if the reflection contains a source directory with
                            'the same path
                            If currentSelectedReflection.DoesContainSourceDirectory(treeNodeTag) Then
                                ' The path is a stored source directory, so the selected folder
                                ' and everything stored below it is copied under a folder with the
                                ' same name. Example: "C:\Data\Docs" restored to "D:\Restore\"
                                ' lands in "D:\Restore\Docs".
                                Dim mirrorDirectory As MirrorDirInfo
                                mirrorDirectory = currentSelectedReflection.RetrieveSourceDirectory(treeNodeTag)

                                'start copying all folders and subfolders that start with the selected
                                'folder path
                                For Each compareDirectory As MirrorDirInfo In currentSelectedReflection.Directories.Values
                                    ' Matches the selected directory itself as well as every
                                    ' directory stored below it.
                                    If MirrorReflection.IsSameOrBelow(compareDirectory.srcDirPath, mirrorDirectory.srcDirPath) Then
                                        ' The selected root path goes along with each matched
                                        ' directory, so the whole subtree is copied against one
                                        ' root and one destination folder.
                                        Me.currentSelectedReflection.CopyDirectoryAndContentsToLocation(compareDirectory, mirrorDirectory.srcDirPath, destinationPath + mirrorDirectory.info.Name)
                                    End If
                                Next
                                'check if the reflection doesn't have the actual path that's specified but contains
                                'parent paths of the specified path
                            ElseIf currentSelectedReflection.DoesContainParentOfSourceDirectory(treeNodeTag) Then
                                ' The selected path is not stored itself but is an ancestor of
                                ' stored source directories. Each of those is copied beneath a
                                ' folder named after the selected folder.
                                Dim parentOfSourceDirectories As ArrayList
                                parentOfSourceDirectories = currentSelectedReflection.RetrieveParentOfSourceDirectories(treeNodeTag)
                                Dim selectedFolder As DirectoryInfo
                                ' Only the Name is used, e.g. "C:\Data" gives "Data". This is the
                                ' extra folder level inserted in the destination path.
                                selectedFolder = New DirectoryInfo(treeNodeTag)

                                'go through the mirror parent directories
                                For Each mirrorParentDirectory As MirrorDirInfo In parentOfSourceDirectories
                                    'check if the parent directory entry contains a directory that 
                                    'matches with one of the parent directories
                                    'if found, get that parent's subdirectories
                                    'if the subdirectory's path starts with the path of the matched parent directory path
                                    'start copying that directory and its contents to the omitted path
                                    For Each subDirectory As MirrorDirInfo In currentSelectedReflection.Directories.Values
                                        ' Both paths are trimmed and given exactly one trailing
                                        ' separator before the prefix test, so siblings sharing a
                                        ' name prefix do not match. Example: parent "C:\Data"
                                        ' becomes "C:\Data\". "C:\Data\X\" starts with it, but
                                        ' "C:\Data2\" does not.
                                        If (subDirectory.srcDirPath.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar).StartsWith(mirrorParentDirectory.srcDirPath.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar) Then
                                            'copy the subdirectory to the location, omitting the already-existing parent path
                                            currentSelectedReflection.CopyDirectoryAndContentsToLocation(subDirectory, mirrorParentDirectory.srcDirPath, destinationPath & selectedFolder.Name & "\" & mirrorParentDirectory.info.Name)
                                        End If
                                    Next
                                Next
                            End If
                        End If
                    ElseIf objToRestore.GetType Is GetType(FileInfo) Then
                        Dim singleFile As FileInfo
                        singleFile = CType(objToRestore, FileInfo)
                        Try
                            ' The file is copied from its live path and overwrites any file of the
                            ' same name at the destination. Path, IO and access errors are
                            ' swallowed per file so the remaining items are still copied.
                            If File.Exists(singleFile.FullName) Then singleFile.CopyTo(destinationPath + singleFile.Name, True)
                        Catch pathEx As PathTooLongException
                        Catch ioEx As IOException
                        Catch ae As UnauthorizedAccessException
                        End Try
                    End If
                Next

            End If

        Catch ex As Exception
            ' Any other exception ends the loop, so items after the failing one are not copied.
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Recursively copies a real directory into a folder of the same name under dstPath. Example:
    ''' "C:\A" to "D:\Out" creates "D:\Out\A\", and the subfolder "C:\A\B" goes to "D:\Out\A\B\".
    ''' </summary>
    Private Sub CopyDirAndContents(dirPath As String, dstPath As String)
        Try
            'add \ if necessary
            If dstPath.EndsWith("\") = False Then dstPath += "\"

            Dim sourceDir As System.IO.DirectoryInfo
            sourceDir = New DirectoryInfo(dirPath)

            ' If the source directory does not exist, nothing is created or copied.
            If sourceDir.Exists Then
                Try
                    ' The destination grows by one folder name per level. The recursive call below
                    ' passes this extended path, so each subfolder nests inside its parent's copy.
                    dstPath += sourceDir.Name
                    'add \ if necessary
                    If dstPath.EndsWith("\") = False Then dstPath += "\"
                    ' The folder is created before any file is copied into it. Existing folders
                    ' are reused.
                    Directory.CreateDirectory(dstPath)
                    Dim myFile As FileInfo
                    For Each myFile In sourceDir.GetFiles()
                        Try
                            ' Existing files are overwritten. A failing file is skipped so the
                            ' rest of the folder is still copied.
                            myFile.CopyTo(dstPath + myFile.Name, True)
                        Catch ex As Exception

                        End Try
                    Next
                    Dim myDir As DirectoryInfo
                    For Each myDir In sourceDir.GetDirectories()
                        Try
                            ' Each subdirectory is copied in its own Try, so one unreadable branch
                            ' does not stop its siblings.
                            CopyDirAndContents(myDir.FullName, dstPath)
                        Catch ex As Exception

                        End Try
                    Next

                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the selected node's children and fills the list with that folder's subfolders and
    ''' files from the reflection. This handler also covers folders that have no subfolders, where
    ''' expanding never happens.
    ''' </summary>
    Private Sub trvReflecExpl_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvReflecExpl.AfterSelect
        Try
            Dim selectedNode As TreeNode

            selectedNode = e.Node

            'afterexpand event doesn't get fired when the selected node has no subdirectories so just handle 
            'the files here
            If selectedNode.Tag Is Nothing = False AndAlso selectedNode.Tag.GetType Is GetType(String) Then
                'handle the node that consists of a directory
                lstReflecExpl.BeginUpdate()
                ' The list and the node's children are rebuilt from scratch. This also removes the
                ' "." placeholder, so selecting the same node again does not duplicate entries.
                lstReflecExpl.Items.Clear()
                selectedNode.Nodes.Clear()
                ' Marks which node the list is showing. trvReflecExpl_AfterExpand compares against
                ' this before touching the list.
                lstReflecExpl.Tag = selectedNode
                Dim key As String
                key = CType(selectedNode.Tag, String)
                ' Normalising to one trailing separator lets child tags be built by plain
                ' concatenation. Example: "C:\Data" becomes "C:\Data\", and child "Docs" gets the
                ' tag "C:\Data\Docs".
                If key.EndsWith(Path.DirectorySeparatorChar) = False Then
                    key += Path.DirectorySeparatorChar
                End If
                Dim subDirectories As ArrayList
                ' Each returned entry is treated as a single folder name. If the result is
                ' Nothing, no subfolders are added.
                subDirectories = Me.currentSelectedReflection.GetAllSubDirectoriesOf(key)
                If subDirectories Is Nothing = False Then
                    For Each subDirectoryString As String In subDirectories
                        'handle subdirectory nodes
                        Dim subDirNode As TreeNode
                        subDirNode = New TreeNode(subDirectoryString)
                        ' The placeholder child gives the new node an expand glyph before its real
                        ' children are known.
                        subDirNode.Nodes.Add(".")
                        subDirNode.Tag = key & subDirectoryString
                        selectedNode.Nodes.Add(subDirNode)

                        'handle subdirectory ListViewItems
                        Dim subDirectoryListViewItem As ListViewItem
                        subDirectoryListViewItem = New ListViewItem(subDirectoryString)
                        subDirectoryListViewItem.SubItems.Add("")
                        subDirectoryListViewItem.SubItems.Add("Folder")
                        subDirectoryListViewItem.SubItems.Add("")
                        ' Folder items carry their tree node, so lstReflecExpl_ItemActivate can
                        ' navigate the tree to it.
                        subDirectoryListViewItem.Tag = subDirNode
                        subDirectoryListViewItem.ImageIndex = 0
                        lstReflecExpl.Items.Add(subDirectoryListViewItem)

                    Next
                End If

                ' Files are listed only when the key is itself a stored source directory. A path
                ' that is merely an ancestor of stored folders shows its subfolders only.
                If currentSelectedReflection.DoesContainSourceDirectory(key) Then
                    Dim dir As MirrorDirInfo
                    dir = currentSelectedReflection.RetrieveSourceDirectory(key)

                    'populate the files in this directory
                    For Each fileInfo As FileInfo In dir.files.Values
                        Dim mirrorFileInfo As MirrorFileInfo
                        ' Size and date come from the reflection's own record, looked up by full
                        ' path. When no record exists, those columns are left blank rather than
                        ' read from disk.
                        mirrorFileInfo = Me.currentSelectedReflection.RetrieveFileInfo(fileInfo.FullName)

                        Dim fileListViewItem As ListViewItem
                        fileListViewItem = New ListViewItem(fileInfo.Name)
                        Dim correctSizeValue As Long
                        Dim correctSizeChars As String
                        Dim correctSizeString As String
                        If mirrorFileInfo Is Nothing = False Then
                            correctSizeChars = ""
                            ' The returned number and the text left in the second argument are
                            ' joined with a space to form the size column.
                            correctSizeValue = gofer.GetCorrectMeasurement(mirrorFileInfo.size, correctSizeChars)
                            correctSizeString = correctSizeValue.ToString & " " & correctSizeChars
                            fileListViewItem.SubItems.Add(correctSizeString)
                        Else
                            fileListViewItem.SubItems.Add("")
                        End If
                        fileListViewItem.SubItems.Add(fileInfo.Extension)
                        If mirrorFileInfo Is Nothing = False Then
                            fileListViewItem.SubItems.Add(mirrorFileInfo.lastWriteTime.ToString)
                        Else
                            fileListViewItem.SubItems.Add("")
                        End If
                        ' File items carry their FileInfo. CopyDirectoriesAndFiles and
                        ' lstReflecExpl_ItemDrag recognise this type.
                        fileListViewItem.Tag = fileInfo
                        fileListViewItem.ImageIndex = 7
                        lstReflecExpl.Items.Add(fileListViewItem)
                    Next
                End If

            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            ' Runs even after an error, so the list is always re-sorted by the name column and its
            ' update lock is released.
            lstReflecExpl.Sorting = SortOrder.Ascending
            lstReflecExpl.ListViewItemSorter = New ListViewItemComparer(0)
            lstReflecExpl.EndUpdate()

        End Try
    End Sub

    ''' <summary>
    ''' Replaces an expanded reflection node's placeholder with its real subfolders. The list is
    ''' refreshed only when it is currently showing that node. While
    ''' handletrvReflectionExplorerExpandEvent is False, the handler does nothing.
    ''' </summary>
    Private Sub trvReflecExpl_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trvReflecExpl.AfterExpand
        Try
            If handletrvReflectionExplorerExpandEvent Then
                trvReflecExpl.Sorted = True

                Dim expandedNode As TreeNode

                expandedNode = e.Node

                ' The key is built the same way as in trvReflecExpl_AfterSelect, so child tags
                ' match those created on selection.
                If expandedNode.Tag Is Nothing = False AndAlso expandedNode.Tag.GetType Is GetType(String) Then
                    Dim key As String
                    key = CType(expandedNode.Tag, String)
                    'add \ if necessary
                    If key.EndsWith(Path.DirectorySeparatorChar) = False Then
                        key += Path.DirectorySeparatorChar
                    End If
                    Dim subDirectories As ArrayList
                    subDirectories = currentSelectedReflection.GetAllSubDirectoriesOf(key)

                    ' The list is cleared only when it is showing this node. Expanding any other
                    ' node leaves the list's contents alone.
                    If lstReflecExpl.Tag Is expandedNode Then
                        lstReflecExpl.BeginUpdate()
                        lstReflecExpl.Items.Clear()
                    End If

                    'if subdirectories exist update the treenodes
                    'update the listview only if the expanded node is the same as the selected node
                    If subDirectories Is Nothing = False Then
                        ' Children are replaced only when the reflection returns a subfolder list.
                        ' If it returns Nothing, the existing children, including any placeholder,
                        ' stay.
                        expandedNode.Nodes.Clear()
                        For Each subDirectoryString As String In subDirectories
                            'handle subdirectory nodes
                            Dim subDirectoryNode As TreeNode
                            subDirectoryNode = New TreeNode(subDirectoryString)
                            subDirectoryNode.Nodes.Add(".")
                            subDirectoryNode.Tag = key & subDirectoryString
                            expandedNode.Nodes.Add(subDirectoryNode)

                            'handle subdirectory ListViewItems
                            If lstReflecExpl.Tag Is expandedNode Then
                                Dim subDirectoryListViewItem As ListViewItem
                                subDirectoryListViewItem = New ListViewItem(subDirectoryString)
                                subDirectoryListViewItem.SubItems.Add("")
                                subDirectoryListViewItem.SubItems.Add("Folder")
                                subDirectoryListViewItem.SubItems.Add("")
                                subDirectoryListViewItem.Tag = subDirectoryNode
                                subDirectoryListViewItem.ImageIndex = 0
                                lstReflecExpl.Items.Add(subDirectoryListViewItem)
                            End If
                        Next
                    End If

                    'handle the files if the expanded node is the same as the selected node
                    If lstReflecExpl.Tag Is expandedNode Then
                        ' Files are listed with the same rules as on selection: reflection record
                        ' for size and date, blank columns when no record exists.
                        If currentSelectedReflection.DoesContainSourceDirectory(key) Then
                            Dim dir As MirrorDirInfo
                            dir = currentSelectedReflection.RetrieveSourceDirectory(key)

                            'populate the files in this directory
                            For Each fileInfo As FileInfo In dir.files.Values
                                Dim mirrorFileInfo As MirrorFileInfo
                                mirrorFileInfo = Me.currentSelectedReflection.RetrieveFileInfo(fileInfo.FullName)

                                Dim fileListViewItem As ListViewItem
                                fileListViewItem = New ListViewItem(fileInfo.Name)
                                Dim correctSizeValue As Long
                                Dim correctSizeChars As String
                                Dim correctSizeString As String
                                If mirrorFileInfo Is Nothing = False Then
                                    correctSizeChars = ""
                                    correctSizeValue = gofer.GetCorrectMeasurement(mirrorFileInfo.size, correctSizeChars)
                                    correctSizeString = correctSizeValue.ToString & " " & correctSizeChars
                                    fileListViewItem.SubItems.Add(correctSizeString)
                                Else
                                    fileListViewItem.SubItems.Add("")
                                End If
                                fileListViewItem.SubItems.Add(fileInfo.Extension)
                                If mirrorFileInfo Is Nothing = False Then
                                    fileListViewItem.SubItems.Add(mirrorFileInfo.lastWriteTime.ToString)
                                Else
                                    fileListViewItem.SubItems.Add("")
                                End If
                                fileListViewItem.Tag = fileInfo
                                fileListViewItem.ImageIndex = 7
                                lstReflecExpl.Items.Add(fileListViewItem)
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            lstReflecExpl.Sorting = SortOrder.Ascending
            lstReflecExpl.ListViewItemSorter = New ListViewItemComparer(0)
            lstReflecExpl.EndUpdate()

        End Try
    End Sub

    ''' <summary>
    ''' Activating a folder item in the list navigates the tree to its node, which then shows that
    ''' folder. File items, whose Tag is a FileInfo, are ignored.
    ''' </summary>
    Private Sub lstReflecExpl_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstReflecExpl.ItemActivate
        Try
            If lstReflecExpl.SelectedItems.Count = 1 Then
                If lstReflecExpl.SelectedItems.Item(0).Tag Is Nothing = False AndAlso lstReflecExpl.SelectedItems.Item(0).Tag.GetType Is GetType(TreeNode) Then
                    Dim selectedNode As TreeNode
                    ' For folder items the Tag is the tree node created by the select or expand
                    ' handlers, and its own Tag is the folder path.
                    selectedNode = DirectCast(lstReflecExpl.SelectedItems.Item(0).Tag, TreeNode)
                    Dim key As String
                    key = CType(selectedNode.Tag, String)
                    'make sure that the AfterExpand event does not fire off
                    Me.handletrvReflectionExplorerExpandEvent = False
                    Dim parentNode As TreeNode
                    parentNode = selectedNode.Parent
                    ' Expands every ancestor from the node upward, so the target node becomes
                    ' visible.
                    While Not parentNode Is Nothing
                        parentNode.Expand()
                        parentNode = parentNode.Parent
                    End While

                    selectedNode.Expand()
                    ' Setting the selection raises trvReflecExpl_AfterSelect, which builds this
                    ' node's children and refills the list with its contents.
                    Me.trvReflecExpl.SelectedNode = selectedNode
                    Me.handletrvReflectionExplorerExpandEvent = True
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            ' The flag is restored here as well, so an exception cannot leave reflection tree
            ' expansion permanently ignored.
            lstReflecExpl.EndUpdate()
            'make sure that the AfterExpand event only fires off when user expands the nodes
            Me.handletrvReflectionExplorerExpandEvent = True
        End Try
    End Sub

    ''' <summary>
    ''' On a right click, selects the node under the pointer and remembers its path. A TreeView does
    ''' not move its selection on a right click by itself.
    ''' </summary>
    Private Sub trvReflecExpl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvReflecExpl.MouseDown
        Try
            'Point where the mouse is clicked.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                'Get the node that the user has clicked.
                Dim selectedNode As TreeNode
                selectedNode = trvReflecExpl.GetNodeAt(e.X, e.Y)
                ' A right click on empty space leaves the selection and the stored path unchanged.
                If selectedNode Is Nothing = False Then
                    'Select the node the user has clicked.
                    'The node appears selected until the menu is displayed on the screen.
                    trvReflecExpl.SelectedNode = selectedNode
                    If selectedNode.Tag Is Nothing = False AndAlso selectedNode.Tag.GetType Is GetType(String) Then
                        ' Nodes without a string Tag keep the previously stored path.
                        Me.reflectionDriveOrDirectoryToRestore = CType(selectedNode.Tag, String)
                    End If
                End If

            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a copy drag carrying the tree node itself, but only for reflection folders below a
    ''' drive root.
    ''' </summary>
    Private Sub trvReflecExpl_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles trvReflecExpl.ItemDrag
        Try
            If e.Item Is Nothing = False AndAlso e.Item.GetType Is GetType(TreeNode) Then
                Dim draggedNode As TreeNode
                draggedNode = CType(e.Item, TreeNode)

                If draggedNode Is Nothing = False AndAlso draggedNode.Tag Is Nothing = False AndAlso draggedNode.Tag.GetType Is GetType(String) Then
                    Dim key As String
                    key = CType(draggedNode.Tag, String)

                    'remove trailing "\"
                    If key.EndsWith("\") Then key = key.TrimEnd(New Char() {"\"c})
                    'the key is prepared for searching

                    'don't include the drive's directory here
                    If key.Length > 2 Then
                        ' Example: "C:\" trims to "C:", length 2, so no drag starts. "C:\Data" has
                        ' length 7, so it drags.
                        Me.trvReflecExpl.DoDragDrop(draggedNode, DragDropEffects.Copy)

                    End If

                End If

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Starts a copy drag for any list item that has a Tag.
    ''' </summary>
    Private Sub lstReflecExpl_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstReflecExpl.ItemDrag
        Try
            If Not e.Item Is Nothing AndAlso e.Item.GetType Is GetType(ListViewItem) Then
                Dim item As ListViewItem
                item = CType(e.Item, ListViewItem)

                If item.Tag Is Nothing = False Then
                    'the key value gets set and the listviewitem can be dragged as a file
                    '(either the directoryinfo or fileinfo path is used for this purpose)
                    Dim key As String
                    key = ""

                    If item.Tag.GetType Is GetType(MirrorDirInfo) Then
                        Dim dirListViewItemTag As MirrorDirInfo
                        dirListViewItemTag = CType(item.Tag, MirrorDirInfo)
                        key = dirListViewItemTag.info.FullName
                    ElseIf item.Tag.GetType Is GetType(FileInfo) Then
                        Dim fileListViewItemTag As FileInfo
                        fileListViewItemTag = CType(item.Tag, FileInfo)
                        key = fileListViewItemTag.FullName
                    End If

                    lstReflecExpl.DoDragDrop("", DragDropEffects.Copy)
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Clicking a column header installs a comparer for that column. Assigning ListViewItemSorter
    ''' makes the ListView re-sort immediately.
    ''' </summary>
    Private Sub lstReflecExpl_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstReflecExpl.ColumnClick
        Try
            lstReflecExpl.ListViewItemSorter = New ListViewItemComparer(e.Column)
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the WMI Win32_LogicalDisk DriveType number for a drive, used as the node's image
    ''' index. On failure, the error is reported and the function returns the Integer default 0.
    ''' </summary>
    Private Function GetDriveType(ByVal drive As String) As Integer
        Try
            ' Win32_LogicalDisk device IDs have no trailing backslash, so "C:\" must become "C:"
            ' before the query.
            If drive.EndsWith("\") Then
                drive = drive.TrimEnd(New Char() {"\"c})
            End If

            Dim driveObject As ManagementObject
            driveObject = New ManagementObject("win32_logicaldisk.deviceid=""" & drive & """")

            ' The property value is converted through its string form to an Integer.
            Return CType(driveObject("DriveType").ToString, Integer)
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the live-disk tree from scratch. It holds Desktop and My Documents first, then one
    ''' node per logical drive, each tagged with a DirectoryInfo and given a "*" placeholder for
    ''' lazy loading.
    ''' </summary>
    Private Sub PopulateMyComputerExplorer()
        Try
            Dim node As TreeNode
            StatusBarPanelInfo.Text = "Querying drives..."
            Me.trvMyComputer.BeginUpdate()
            Me.trvMyComputer.Nodes.Clear()
            ' Each call gives the list a fresh context menu and attaches
            ' conMenuMyComputerExplorerListView_Popup to it.
            Me.lstMyComputer.ContextMenu = New ContextMenu
            AddHandler Me.lstMyComputer.ContextMenu.Popup, AddressOf conMenuMyComputerExplorerListView_Popup

            ' Failure to resolve the special folders is swallowed here so the drives are still
            ' listed.
            Try
                node = New TreeNode(" Desktop")
                node.Tag = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
                node.Nodes.Add("*")
                Me.trvMyComputer.Nodes.Add(node)

                node = New TreeNode(" My Documents")
                node.Tag = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
                node.Nodes.Add("*")
                Me.trvMyComputer.Nodes.Add(node)
            Catch ex As Exception
            End Try

            For Each drive As String In System.Environment.GetLogicalDrives()
                ' Drives whose path starts with "A:" are not added.
                If Not drive.StartsWith("A:") Then
                    node = New TreeNode(drive)
                    ' The drive's WMI type number doubles as the image index, and the same index
                    ' is used when the node is selected.
                    node.ImageIndex = GetDriveType(drive)
                    node.SelectedImageIndex = node.ImageIndex
                    node.Tag = New DirectoryInfo(drive)
                    node.Nodes.Add("*")
                    Me.trvMyComputer.Nodes.Add(node)
                End If
            Next

        Catch ioEx As IO.IOException

        Catch unaEx As UnauthorizedAccessException

        Catch ex As Exception
            ' IO and access exceptions end the population silently. Other exceptions are reported.
            ' In both cases the nodes added so far remain.
            gofer.HandleError(ex.ToString)
        Finally
            Me.trvMyComputer.EndUpdate()
            ' Runs on every path, so the tree is always unlocked and the status text returns to
            ' "Idle".
            StatusBarPanelInfo.Text = "Idle"
        End Try
    End Sub

    ''' <summary>
    ''' Loads an expanded folder's subfolders from the live disk. When the list is showing this
    ''' node, it also fills the list with the subfolders and files. While
    ''' handletrvMyComputerExpandEvent is False, the handler does nothing.
    ''' </summary>
    Private Sub trvMyComputer_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMyComputer.AfterExpand
        Try
            If handletrvMyComputerExpandEvent Then
                If Not e.Node.Tag Is Nothing AndAlso e.Node.Tag.GetType Is GetType(System.IO.DirectoryInfo) Then
                    Try
                        Dim subItem As ListViewItem
                        Dim sizeString As String
                        Dim size As Long
                        Dim sizeText As String

                        ' Children, including the "*" placeholder, are cleared before reading the
                        ' disk. If the read below fails, the node is left with no children.
                        e.Node.Nodes.Clear()

                        ' The list is touched only when its Tag is this node. Otherwise only the
                        ' tree is updated.
                        If Me.lstMyComputer.Tag Is e.Node Then
                            Me.lstMyComputer.BeginUpdate()
                            Me.lstMyComputer.Items.Clear()
                        End If

                        Dim dir As DirectoryInfo
                        dir = CType(e.Node.Tag, DirectoryInfo)

                        Dim subDirs As DirectoryInfo()
                        ' An access or IO failure here skips to the outer catches. The node stays
                        ' empty and no files are listed.
                        subDirs = dir.GetDirectories()

                        For Each subDir As DirectoryInfo In subDirs
                            ' Each subfolder is handled in its own Try, so one unreadable entry
                            ' does not stop the rest.
                            Try
                                Dim newNode As TreeNode
                                newNode = New TreeNode(subDir.Name)
                                newNode.Tag = subDir
                                newNode.Nodes.Add("*")
                                newNode.ImageIndex = 0
                                newNode.SelectedImageIndex = newNode.ImageIndex
                                e.Node.Nodes.Add(newNode)

                                If Me.lstMyComputer.Tag Is e.Node Then

                                    subItem = New ListViewItem(subDir.Name)
                                    subItem.SubItems.Add("")
                                    subItem.SubItems.Add("Folder")
                                    subItem.SubItems.Add(subDir.LastWriteTime.ToString)
                                    ' Folder items carry their tree node, and file items below
                                    ' carry their FileInfo, matching the tag convention of the
                                    ' reflection list.
                                    subItem.Tag = newNode
                                    subItem.ImageIndex = 0
                                    subItem.StateImageIndex = subItem.ImageIndex
                                    subItem.ForeColor = newNode.ForeColor
                                    Me.lstMyComputer.Items.Add(subItem)
                                End If
                            Catch pe As PathTooLongException
                            Catch ioEx As IO.IOException
                            Catch unaEx As UnauthorizedAccessException
                            End Try
                        Next
                        If Me.lstMyComputer.Tag Is e.Node Then
                            Dim files As FileInfo()
                            ' Files are read only when the list shows this node. Expanding a node
                            ' that is not shown skips the file scan.
                            files = dir.GetFiles()

                            For Each file As FileInfo In files
                                Try
                                    subItem = New ListViewItem(file.Name)
                                    sizeText = ""
                                    ' Size here comes from the live file length, formatted the
                                    ' same way as in the reflection list.
                                    size = gofer.GetCorrectMeasurement(file.Length, sizeText)
                                    sizeString = size.ToString & " " & sizeText
                                    subItem.SubItems.Add(sizeString)
                                    subItem.SubItems.Add(file.Extension)
                                    subItem.SubItems.Add(file.LastWriteTime.ToString)
                                    subItem.Tag = file
                                    subItem.ImageIndex = 7
                                    subItem.StateImageIndex = subItem.ImageIndex
                                    Me.lstMyComputer.Items.Add(subItem)
                                Catch pe As PathTooLongException
                                Catch ioEx As IO.IOException
                                Catch unaEx As UnauthorizedAccessException
                                End Try
                            Next
                        End If
                    Catch pe As PathTooLongException
                    Catch ioEx As IO.IOException
                    Catch unaEx As UnauthorizedAccessException
                    End Try
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            ' Runs after every expansion, so the list is re-sorted by name and its update lock is
            ' released even after an error.
            Me.lstMyComputer.Sorting = SortOrder.Ascending
            Me.lstMyComputer.ListViewItemSorter = New ListViewItemComparer(0)
            Me.lstMyComputer.EndUpdate()
        End Try

    End Sub

End Class
