' Drives a two-pane file browser: a folder tree (trvMyComputer) and a details list (lstMyComputer)
' of the selected folder, kept in step with the address box cmbAddress. Selecting a folder node
' rebuilds its child nodes and the list from disk; folder rows carry their TreeNode in Tag, file
' rows carry a FileInfo, and lstMyComputer.Tag holds the node last listed. Drops on either control
' collect the source items and pass them with a target folder path to CopyDirectoriesAndFiles,
' then reselect the target node so AfterSelect lists it again. Navigation by address, Up label or
' row activation goes through ExpandToPath, which expands and selects each node whose folder is a
' prefix of the path. Errors are passed as text to gofer.HandleError.
#Region "Imports"

Imports System
Imports System.Collections
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.IO.Path
Imports System.Threading
Imports Gofer
Imports MirrorCompress

#End Region


#Region "frmMain (partial class)"

Partial Public Class frmMain

    Inherits System.Windows.Forms.Form



#Region "trvMyComputer_AfterSelect"

    ''' <summary>
    ''' Rebuilds the selected folder node's children and the right-hand list from disk on every
    ''' selection. Drag, drop and path navigation all reach this method by setting
    ''' trvMyComputer.SelectedNode, so it is the single place where the list is filled.
    ''' </summary>
    Private Sub trvMyComputer_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMyComputer.AfterSelect
        Try
            'Check that a node was clicked, NOT another area of the control.
            If e.Node IsNot Nothing Then


                ' The exact-type test means a node whose Tag is not a DirectoryInfo leaves the
                ' list and its children untouched, though the Finally block still resets the
                ' sorter.
                If e.Node.Tag IsNot Nothing AndAlso e.Node.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then
                    ' This inner handler swallows path, IO and access errors from reading the
                    ' folder, such as a denied folder. Rows added before the failure stay and
                    ' cmbAddress is not updated; other exceptions go to the outer handler.
                    Try

                        'set treenode reference for use in Subroutine 'lstMyComputer_dragdrop'
                        lstMyComputer.Tag = e.Node
                        ' Pairs with EndUpdate in the outer Finally, so the list repaints once
                        ' after all rows are added, even when reading fails partway.
                        lstMyComputer.BeginUpdate()

                        'empty listview on right side of main window
                        lstMyComputer.Items.Clear()

                        'empty node body so that system doesn't duplicate nodes
                        e.Node.Nodes.Clear()


                        'Create a DirectoryInfo object for the specified directory.
                        Dim di As DirectoryInfo = CType(e.Node.Tag, DirectoryInfo)

                        '=======================================================
                        'Get the folders in this directory
                        '=======================================================
                        Dim subDirects() As DirectoryInfo = di.GetDirectories
                        Dim d As DirectoryInfo
                        ' Each subfolder becomes both a child node in the tree and a row in the
                        ' list. A failure on one subfolder skips only that one.
                        For Each d In subDirects
                            Try
                                Dim subNode As New TreeNode(d.Name)
                                subNode.Tag = d
                                ' The "*" child gives the node an expand glyph before its contents
                                ' are read. It is discarded when the node is itself selected,
                                ' because Nodes.Clear runs before the real subfolders are added.
                                subNode.Nodes.Add("*")

                                subNode.ImageIndex = 0 'displays until selected
                                subNode.SelectedImageIndex = subNode.ImageIndex    'for when selected
                                e.Node.Nodes.Add(subNode)

                                'set up right side ListView 
                                Dim lstItemX As New ListViewItem(d.Name)
                                ' Columns are name, size, type and last write time. Folders leave
                                ' size empty and show "Folder", while files use their extension as
                                ' the type.
                                lstItemX.SubItems.Add("")
                                lstItemX.SubItems.Add("Folder")
                                lstItemX.SubItems.Add(d.LastWriteTime.ToString)

                                ' The row keeps its TreeNode so ItemActivate and the drop handlers
                                ' can reach both the tree position and, through the node's Tag,
                                ' the DirectoryInfo.
                                lstItemX.Tag = subNode
                                lstItemX.ImageIndex = 0 'displays until selected
                                lstItemX.StateImageIndex = lstItemX.ImageIndex      'for when selected
                                lstItemX.ForeColor = subNode.ForeColor
                                lstMyComputer.Items.Add(lstItemX)

                            Catch ePath As PathTooLongException
                            Catch eIO As IOException
                            Catch eUnauth As UnauthorizedAccessException
                            End Try
                        Next

                        '=======================================================
                        'Get the files in the directory and add them to the ListView.
                        '=======================================================
                        Dim files() As FileInfo = di.GetFiles


                        ' Files appear only in the list, never as tree nodes. Their FileInfo Tag
                        ' is what lets the drop handlers tell a file row from a folder row.
                        For Each fi As FileInfo In files
                            Try
                                Dim lstItem As New ListViewItem(fi.Name)
                                Dim unit As String = ""
                                ' GetCorrectMeasurement returns the number and fills unit by
                                ' reference. The size column is that number, a space, then the
                                ' unit.
                                Dim value As Long = gofer.GetCorrectMeasurement(fi.Length, unit)
                                Dim size As String = value.ToString & " " & unit
                                lstItem.SubItems.Add(size)
                                lstItem.SubItems.Add(fi.Extension)
                                lstItem.SubItems.Add(fi.LastWriteTime.ToString)
                                lstItem.Tag = fi
                                ' Index 7 is used for every file, whatever its type, as index 0 is
                                ' for every folder.
                                lstItem.ImageIndex = 7 'displays until selected
                                lstItem.StateImageIndex = lstItem.ImageIndex  'for when selected
                                lstMyComputer.Items.Add(lstItem)
                            Catch ePath As PathTooLongException
                            Catch eIO As IOException
                            Catch eUnauth As UnauthorizedAccessException
                            End Try
                        Next


                        '=======================================================
                        'Set cmbAddress to path of treenode you just opened
                        '=======================================================
                        cmbAddress.Text = di.FullName
                    Catch ePath As PathTooLongException
                    Catch eIO As IOException
                    Catch eUnauth As UnauthorizedAccessException
                    End Try
                End If
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            'set sorting back to ascending so that user can sort by columns
            lstMyComputer.Sorting = System.Windows.Forms.SortOrder.Ascending

            'Attach custom 'IComparer'-derived sorter
            lstMyComputer.ListViewItemSorter = New ListViewItemComparer(0) '0 = sort by column 0
            ' Ascending order and a column-0 comparer are reapplied after each refill. A column
            ' chosen in ColumnClick therefore resets to the first column whenever another folder
            ' is selected.
            lstMyComputer.EndUpdate()
        End Try

    End Sub

#End Region

#Region "lstMyComputer_ItemActivate"

    ''' <summary>
    ''' Activating a folder row (double-click or Enter) opens that folder in the tree, and selecting
    ''' the node fires AfterSelect, which relists it. File rows, with a FileInfo Tag, and multiple
    ''' selections are ignored.
    ''' </summary>
    Private Sub lstMyComputer_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMyComputer.ItemActivate
        Try
            ' Exactly one selected row with a TreeNode Tag is required.
            If lstMyComputer.SelectedItems.Count = 1 AndAlso _
            (lstMyComputer.SelectedItems(0).Tag IsNot Nothing AndAlso _
            lstMyComputer.SelectedItems(0).Tag.GetType() Is GetType(System.Windows.Forms.TreeNode)) Then

                'get item selected in listview and find it in mycomputer treeview
                Dim nodeToFind As TreeNode = CType(lstMyComputer.SelectedItems(0).Tag, TreeNode)

                'do not handle expand event
                handletrvMyComputerExpandEvent = False

                'expand all parents
                Dim treeParent As TreeNode = nodeToFind.Parent
                ' Walks up through Parent until reaching a root, expanding each ancestor so the
                ' target node becomes visible. These expansions happen while
                ' handletrvMyComputerExpandEvent is False.
                While treeParent IsNot Nothing
                    treeParent.Expand()
                    treeParent = treeParent.Parent
                End While
                'expand node
                nodeToFind.Expand()
                'select node
                trvMyComputer.SelectedNode = nodeToFind

                'set event handled property back to true
                handletrvMyComputerExpandEvent = True
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            lstMyComputer.EndUpdate()
            ' Repeated here so that an exception during expansion cannot leave the flag False.
            handletrvMyComputerExpandEvent = True
        End Try
    End Sub

#End Region

#Region "lblMyComputerUp_Click"

    ''' <summary>
    ''' Moves to the parent of the folder shown in the address box. Nothing happens if the text is
    ''' not an existing folder or names a root such as "C:\", whose Parent is Nothing.
    ''' </summary>
    Private Sub lblMyComputerUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMyComputerUp.Click
        Try
            If Directory.Exists(cmbAddress.Text) Then
                Dim di As New DirectoryInfo(cmbAddress.Text)
                If di.Exists Then
                    Dim diParent As DirectoryInfo = di.Parent
                    If diParent IsNot Nothing AndAlso diParent.Exists Then
                        ' Navigation is by path, so ExpandToPath walks down from the tree's roots
                        ' to the parent folder and the final selection relists it.
                        ExpandMyComputerTreeViewToPath(diParent.FullName)
                    End If
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lblMyComputerUp_MouseEnter"

    Private Sub lblMyComputerUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMyComputerUp.MouseEnter
        Try
            ' Draws a border while the pointer is over the label; MouseLeave removes it.
            lblMyComputerUp.BorderStyle = BorderStyle.FixedSingle
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lblMyComputerUp_MouseLeave"

    Private Sub lblMyComputerUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMyComputerUp.MouseLeave
        Try
            lblMyComputerUp.BorderStyle = BorderStyle.None
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lstMyComputer_DragEnter"

    ''' <summary>
    ''' Accepts drags that carry text or a TreeNode and shows the Copy cursor. Anything else gets
    ''' None, so no drop is delivered.
    ''' </summary>
    Private Sub lstMyComputer_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstMyComputer.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.Text) _
                Or e.Data.GetDataPresent(GetType(TreeNode)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lstMyComputer_DragDrop"

    ''' <summary>
    ''' The target folder is the single selected row's folder; DragOver selects the row under the
    ''' pointer. If no row is selected, the target is the folder currently listed, read from
    ''' lstMyComputer.Tag. If the one selected row is a file, neither branch yields a folder and
    ''' nothing is copied.
    ''' </summary>
    Private Sub lstMyComputer_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstMyComputer.DragDrop
        Try
            If e.Data.GetDataPresent(GetType(String)) Then
                Dim data As String = CType(e.Data.GetData(GetType(String)), String)
                ' Only an empty string payload is acted on here. The items to copy then come from
                ' lstReflecExpl's current selection, not from the drag data, and any other string
                ' is ignored.
                If data = "" Then

                    '========================================================================
                    'data is items from reflec explorer
                    '========================================================================

                    'get selected items from the listview
                    Dim lstSelectedItems As New ArrayList
                    ' Each row's Tag is added as it stands, so CopyDirectoriesAndFiles receives
                    ' whatever objects those rows carry.
                    For Each lvi As ListViewItem In lstReflecExpl.SelectedItems
                        If lvi IsNot Nothing Then
                            lstSelectedItems.Add(lvi.Tag)
                        End If
                    Next

                    'Treeview to be select is ONLY that tree node if 
                    'lstMyComputer contains only 1 selected item (if none, then do not change tree selection, 
                    'as it is current selected node).
                    If lstMyComputer.SelectedItems.Count = 1 Then
                        Dim lvi As ListViewItem = lstMyComputer.SelectedItems.Item(0)
                        If lvi IsNot Nothing Then
                            'get treenode from listview struct
                            If lvi.Tag IsNot Nothing AndAlso _
                            lvi.Tag.GetType() Is GetType(System.Windows.Forms.TreeNode) Then
                                Dim tn As TreeNode = CType(lvi.Tag, TreeNode)
                                If tn IsNot Nothing Then
                                    If tn.Tag IsNot Nothing AndAlso _
                                    tn.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then
                                        Dim diTo As DirectoryInfo = CType(tn.Tag, DirectoryInfo)
                                        CopyDirectoriesAndFiles(lstSelectedItems, diTo.FullName)

                                        'Refresh files in treeview
                                        trvMyComputer.SelectedNode = Nothing
                                        ' Clearing the selection first makes this assignment a
                                        ' real change even when tn was already selected, so
                                        ' AfterSelect fires and shows the copied items.
                                        trvMyComputer.SelectedNode = tn
                                    End If
                                End If
                            End If
                        End If
                    ElseIf lstMyComputer.Tag IsNot Nothing AndAlso _
                            lstMyComputer.Tag.GetType() Is GetType(System.Windows.Forms.TreeNode) Then
                        'gets treenode stored in tag of lstmycomp (set in method trvmycomp_aftrselect)
                        Dim tn As TreeNode = CType(lstMyComputer.Tag, TreeNode)
                        If tn IsNot Nothing AndAlso tn.Tag IsNot Nothing AndAlso _
                        tn.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then
                            Dim diTo As DirectoryInfo = CType(tn.Tag, DirectoryInfo)
                            ' With no row under the pointer, the copy goes into the folder whose
                            ' contents are on screen.
                            CopyDirectoriesAndFiles(lstSelectedItems, diTo.FullName)

                            'Refresh files in treeview
                            trvMyComputer.SelectedNode = Nothing
                            trvMyComputer.SelectedNode = tn
                        End If

                    End If

                    Exit Sub
                End If
            ElseIf e.Data.GetDataPresent(GetType(TreeNode)) Then

                '========================================================================
                'data is items from my computer treeview
                '========================================================================

                'get tree node item(s) from event arg
                Dim tn As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

                'get treenode into array so that code is same as above code!
                Dim lstSelectedItems As New ArrayList
                ' A tree drag carries one node, so the list passed on holds that single TreeNode
                ' rather than row Tags.
                lstSelectedItems.Add(tn)

                'Treeview to be select is ONLY that tree node if 
                'lstMyComputer contains only 1 selected item (if none, then do not change tree selection, 
                'as it is current selected node).
                If lstMyComputer.SelectedItems.Count = 1 Then
                    Dim lvi As ListViewItem = lstMyComputer.SelectedItems.Item(0)
                    If lvi IsNot Nothing Then
                        'get treenode from listview struct
                        If lvi.Tag IsNot Nothing AndAlso _
                        lvi.Tag.GetType() Is GetType(System.Windows.Forms.TreeNode) Then
                            ' A folder row under the pointer makes that subfolder the destination,
                            ' rather than the listed folder.
                            Dim tnList As TreeNode = CType(lvi.Tag, TreeNode)
                            If tnList IsNot Nothing Then
                                If tnList.Tag IsNot Nothing AndAlso _
                                tnList.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then
                                    Dim diTo As DirectoryInfo = CType(tnList.Tag, DirectoryInfo)
                                    CopyDirectoriesAndFiles(lstSelectedItems, diTo.FullName)

                                    'Refresh files in treeview
                                    'Refresh treeview by selecting null
                                    '(checked for in trvMyComputer_selected, if null then 
                                    'refresh code below won't be called)
                                    trvMyComputer.SelectedNode = Nothing
                                    'set 'selected node' to tNode so 
                                    'that treeview_afterselect event fires
                                    trvMyComputer.SelectedNode = tnList
                                End If
                            End If
                        End If
                    End If
                ElseIf lstMyComputer.Tag IsNot Nothing AndAlso _
                       lstMyComputer.Tag.GetType() Is GetType(System.Windows.Forms.TreeNode) Then
                    'gets treenode stored in tag of lstmycomp (set in method trvmycomp_aftrselect)
                    Dim tnList As TreeNode = CType(lstMyComputer.Tag, TreeNode)
                    ' Falls back to the node last listed by AfterSelect when no row is selected.
                    If tnList IsNot Nothing AndAlso tnList.Tag IsNot Nothing AndAlso _
                    tnList.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then

                        Dim diTo As DirectoryInfo = CType(tnList.Tag, DirectoryInfo)
                        CopyDirectoriesAndFiles(lstSelectedItems, diTo.FullName)

                        'Refresh files in treeview
                        'Refresh treeview by selecting null
                        '(checked for in trvMyComputer_selected, if null then 
                        'refresh code below won't be called)
                        trvMyComputer.SelectedNode = Nothing
                        'set 'selected node' to tNode so 
                        'that treeview_afterselect event fires
                        trvMyComputer.SelectedNode = tnList
                    End If

                End If

            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lstMyComputer_DragOver"

    ''' <summary>
    ''' Selects the row under the pointer as the drag moves, which is how DragDrop finds its target
    ''' through SelectedItems. Over empty space the selection is cleared, so the drop falls back to
    ''' the listed folder.
    ''' </summary>
    Private Sub lstMyComputer_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstMyComputer.DragOver
        Try
            ' e.X and e.Y are screen coordinates and are converted to client coordinates before
            ' hit-testing.
            Dim lvi As ListViewItem = lstMyComputer.GetItemAt( _
                    lstMyComputer.PointToClient(New Point(e.X, e.Y)).X, _
                    lstMyComputer.PointToClient(New Point(e.X, e.Y)).Y)
            lstMyComputer.SelectedItems.Clear()
            ' Only the row under the pointer stays selected, because the selection is cleared
            ' first.
            If lvi IsNot Nothing Then lvi.Selected = True
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lblRefreshMyComputer_Click"

    ''' <summary>
    ''' Rebuilds the explorer with refreshDriveCollection set to True only for the duration of the
    ''' PopulateMyComputerExplorer call.
    ''' </summary>
    Private Sub lblRefreshMyComputer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRefreshMyComputer.Click
        Try
            'Populate both mycomputerexplorers (shell & listview)
            refreshDriveCollection = True
            PopulateMyComputerExplorer()
            refreshDriveCollection = False
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lblRefreshMyComputer_MouseEnter"

    ''' <summary>
    ''' Swaps the label image for the hover version from the Images folder under the startup
    ''' directory. If the file is missing, the image stays as it is; IO, access and path-length
    ''' errors are ignored and only other errors are reported.
    ''' </summary>
    Private Sub lblRefreshMyComputer_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRefreshMyComputer.MouseEnter
        Try
            Dim imagePath As String = Application.StartupPath
            ' Application.StartupPath may lack a trailing backslash, so one is added before
            ' appending the relative image path.
            If Not imagePath.EndsWith("\") Then imagePath &= "\"
            imagePath &= "Images\mRefresh_2_20x20x32_NOshadow_MouseOver.png"
            If File.Exists(imagePath) Then
                Dim oldImage As Image = lblRefreshMyComputer.Image
                lblRefreshMyComputer.Image = New Bitmap(imagePath)
                ' The old bitmap is disposed only after the new one is assigned, so the label
                ' never shows a disposed image and the replaced one releases its resources.
                If Not oldImage Is Nothing Then oldImage.Dispose()
            End If
        Catch ex As IO.IOException
        Catch ex As System.UnauthorizedAccessException
        Catch ex As System.IO.PathTooLongException
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lblRefreshMyComputer_MouseLeave"

    ''' <summary>
    ''' Restores the normal image, using the same swap-and-dispose order as MouseEnter.
    ''' </summary>
    Private Sub lblRefreshMyComputer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRefreshMyComputer.MouseLeave
        Try
            Dim imagePath As String = Application.StartupPath
            If Not imagePath.EndsWith("\") Then imagePath &= "\"
            imagePath &= "Images\mRefresh_2_20x20x32_NOshadow.png"
            If File.Exists(imagePath) Then
                Dim oldImage As Image = lblRefreshMyComputer.Image
                lblRefreshMyComputer.Image = New Bitmap(imagePath)
                If Not oldImage Is Nothing Then oldImage.Dispose()
            End If
        Catch ex As IO.IOException
        Catch ex As System.UnauthorizedAccessException
        Catch ex As System.IO.PathTooLongException
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lstMyComputer_ColumnClick"

    ''' <summary>
    ''' Assigning a new comparer makes the list re-sort by the clicked column. The Ascending order
    ''' set in AfterSelect is kept.
    ''' </summary>
    Private Sub lstMyComputer_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstMyComputer.ColumnClick
        Try
            lstMyComputer.ListViewItemSorter = New ListViewItemComparer(e.Column)
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "cmbAddress_KeyDown"

    Private Sub cmbAddress_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cmbAddress.KeyDown
        Try
            ' Pressing Enter navigates to the typed path. Text that is not an existing folder
            ' changes nothing, because ExpandToPath checks Directory.Exists.
            If e.KeyCode = Keys.Enter Then
                ExpandMyComputerTreeViewToPath(cmbAddress.Text)
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub


#End Region

#Region "ExpandMyComputerTreeViewToPath"

    ''' <summary>
    ''' Starts the path search from every root node. BeginUpdate and EndUpdate in Finally hold off
    ''' repainting across the whole recursive expansion.
    ''' </summary>
    Private Sub ExpandMyComputerTreeViewToPath(ByVal dirPath As String)
        Try
            trvMyComputer.BeginUpdate()
            For Each t As TreeNode In trvMyComputer.Nodes
                ExpandToPath(dirPath, t)
            Next
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            trvMyComputer.EndUpdate()
        End Try
    End Sub

#End Region

#Region "ExpandToPath"

    ''' <summary>
    ''' Expands and selects, at each level, the node whose folder contains dirPath, then recurses
    ''' into its children, so the deepest match ends up selected. For "C:\Data\Sub", the node "C:\"
    ''' matches, then "C:\Data", while "C:\Database" fails the prefix test, and finally
    ''' "C:\Data\Sub" is selected and listed.
    ''' </summary>
    Private Sub ExpandToPath(ByVal dirPath As String, ByRef node As TreeNode)
        Try
            ' Directory.Exists is checked again at each level, so a folder removed partway through
            ' stops the descent.
            If node IsNot Nothing AndAlso Directory.Exists(dirPath) Then
                Dim lowerPath As String = dirPath.ToLower
                ' Both paths are lower-cased and end in a separator so the prefix test is
                ' case-insensitive and matches whole folder names only. For example, "C:\Data\Sub"
                ' becomes "c:\data\sub\", which starts with "c:\data\" but not with
                ' "c:\database\". The child nodes get dirPath as typed, for their own
                ' Directory.Exists test on a case-sensitive file system.
                If Not lowerPath.EndsWith(Path.DirectorySeparatorChar) Then lowerPath &= Path.DirectorySeparatorChar
                ' Nodes that do not hold a DirectoryInfo are skipped together with their whole
                ' subtree.
                If node.Tag IsNot Nothing AndAlso _
                node.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then
                    Dim di As DirectoryInfo = CType(node.Tag, DirectoryInfo)
                    Dim treePath As String = di.FullName
                    treePath = treePath.ToLower
                    ' A root such as "C:\" already ends in a separator and is left as it is.
                    ' "C:\Data" becomes "c:\data\".
                    If Not treePath.EndsWith(Path.DirectorySeparatorChar) Then treePath &= Path.DirectorySeparatorChar
                    If lowerPath.StartsWith(treePath) Then
                        node.Expand()
                        ' Selecting raises AfterSelect at once, which replaces the "*" placeholder
                        ' with the real subfolders. The loop below therefore recurses into nodes
                        ' that can match.
                        trvMyComputer.SelectedNode = node
                        For Each n As TreeNode In node.Nodes
                            ExpandToPath(dirPath, n)
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "lstMyComputer_MouseDown"

    Private Sub lstMyComputer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMyComputer.MouseDown
        Try
            ' A right click leaves only the row under the pointer selected and empties the context
            ' menu's items.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                'on right click, erase the current selection
                lstMyComputer.SelectedItems.Clear()
                'we will clear the context menu
                lstMyComputer.ContextMenu.MenuItems.Clear()
                'select the listview item under the mouse
                Dim lvi As ListViewItem = lstMyComputer.GetItemAt(e.X, e.Y)
                ' Clicking empty space leaves nothing selected.
                If lvi IsNot Nothing Then lvi.Selected = True
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "trvMyComputer_DragEnter"

    Private Sub trvMyComputer_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvMyComputer.DragEnter
        Try
            ' Uses the same acceptance rule as the list: text or a TreeNode gives Copy, anything
            ' else gives None.
            If e.Data.GetDataPresent(DataFormats.Text) _
                Or e.Data.GetDataPresent(GetType(TreeNode)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "trvMyComputer_DragDrop"

    ''' <summary>
    ''' The target is the node under the drop point, whichever row the list has selected. The two
    ''' sources are handled as in the list's DragDrop, with an empty string meaning lstReflecExpl's
    ''' selection.
    ''' </summary>
    Private Sub trvMyComputer_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvMyComputer.DragDrop
        Try
            If e.Data.GetDataPresent(GetType(String)) Then
                Dim data As String = CType(e.Data.GetData(GetType(String)), String)
                If data = "" Then
                    '========================================================================
                    'data is items from reflec explorer
                    '========================================================================

                    'get selected items from the listview
                    Dim lstSelectedItems As New ArrayList
                    For Each lvi As ListViewItem In lstReflecExpl.SelectedItems
                        If lvi IsNot Nothing Then
                            lstSelectedItems.Add(lvi.Tag)
                        End If
                    Next
                    Dim tn As TreeNode = trvMyComputer.GetNodeAt _
                    (trvMyComputer.PointToClient(New Point(e.X, e.Y)))
                    ' The node under the pointer is selected even if it is not a folder; dropping
                    ' on empty tree space sets the selection to Nothing.
                    trvMyComputer.SelectedNode = tn
                    If tn IsNot Nothing AndAlso tn.Tag IsNot Nothing AndAlso _
                    tn.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then

                        'copy items to selected node
                        Dim diTo As DirectoryInfo = CType(tn.Tag, DirectoryInfo)
                        CopyDirectoriesAndFiles(lstSelectedItems, diTo.FullName)

                        'Refresh files in treeview
                        trvMyComputer.SelectedNode = Nothing
                        ' Resetting the selection and selecting tn again fires AfterSelect, so the
                        ' list shows the folder after the copy.
                        trvMyComputer.SelectedNode = tn

                    End If
                    Exit Sub
                End If
            ElseIf e.Data.GetDataPresent(GetType(TreeNode)) Then
                '========================================================================
                'data is items from my computer treeview
                '========================================================================

                'get tree node item(s) from event arg
                Dim tnFrom As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

                'get treenode into array so that code is same as above code!
                Dim lstSelectedItems As New ArrayList
                ' A single-element list keeps the call to CopyDirectoriesAndFiles in the same
                ' shape as the lstReflecExpl branch.
                lstSelectedItems.Add(tnFrom)

                Dim tn As TreeNode = trvMyComputer.GetNodeAt _
                                (trvMyComputer.PointToClient(New Point(e.X, e.Y)))
                trvMyComputer.SelectedNode = tn
                If tn IsNot Nothing AndAlso tn.Tag IsNot Nothing AndAlso _
                tn.Tag.GetType() Is GetType(System.IO.DirectoryInfo) Then

                    'copy items to selected node
                    Dim diTo As DirectoryInfo = CType(tn.Tag, DirectoryInfo)
                    CopyDirectoriesAndFiles(lstSelectedItems, diTo.FullName)

                    'Refresh files in treeview
                    trvMyComputer.SelectedNode = Nothing
                    ' Relists the destination after the copy by forcing AfterSelect to fire again.
                    trvMyComputer.SelectedNode = tn
                End If


            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "trvMyComputer_DragOver"

    ''' <summary>
    ''' Selects the node under the pointer as the drag moves. Each change fires AfterSelect, so the
    ''' list follows the node being hovered during the drag.
    ''' </summary>
    Private Sub trvMyComputer_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvMyComputer.DragOver
        Try
            'select node if dragged over
            Dim tn As TreeNode = trvMyComputer.GetNodeAt _
                                (trvMyComputer.PointToClient(New Point(e.X, e.Y)))
            trvMyComputer.SelectedNode = tn
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "ShowInfoPopup"

    ''' <summary>
    ''' Shows info in a popup, but only when infoDlgShown is False and programSettings exists and
    ''' allows it. Each call that passes those checks creates a new frmInfoPopup and a new timer.
    ''' </summary>
    Public Sub ShowInfoPopup(ByVal info As String)
        Try
            If Not infoDlgShown AndAlso programSettings IsNot Nothing AndAlso _
            programSettings.ShowInfoPopup Then
                infoDlg = New frmInfoPopup
                infoDlg.lblInfoText.Text = info
                ' A Windows Forms timer ticks on this thread, so the popup is shown and moved here
                ' while the message loop keeps the main window responsive.
                infoPopupStep = 0
                infoPopupTimer = New System.Windows.Forms.Timer
                ' A 50 ms interval gives about 20 DisplayInfoPopup calls per second, with
                ' infoPopupStep starting at 0.
                infoPopupTimer.Interval = 50
                AddHandler infoPopupTimer.Tick, AddressOf DisplayInfoPopup
                ' The first step is run directly, with Nothing for both arguments, so the popup
                ' appears without waiting for the first tick.
                DisplayInfoPopup(Nothing, Nothing)
                infoPopupTimer.Start()
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

End Class

#End Region
