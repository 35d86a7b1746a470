' Builds and handles the right-click menus of frmMain's tree views and list views. It also holds a
' few helpers for selecting a profile node and for starting and stopping the busy animation. Each
' Popup handler clears its menu and refills it from the Tag of the selected node or list item. The
' click handlers then act on form fields such as mirrorToEdit, currentSelectedReflection,
' reflectionDriveOrDirectoryToRestore, restoreFile and the lstMyComputer selections. Several
' popups store the chosen path, file or folder in those fields, so the matching click handler
' depends on its popup having run first. Every method catches exceptions and passes their text to
' gofer.HandleError, so none escapes a UI event.
Imports System
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports System.Management
Imports Gofer


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '*********************************************************************************************************
    '******************************* Private Variables ***************************************************
    '*********************************************************************************************************
#Region "Private Variables"

#End Region
    '******************************** End Of Private Variables *******************************************

    '******************************* Program Setting Variables ******************************************
#Region "Program Setting Variables"

    'Here are all the settings for this program

#End Region
    '***************************** End Of Program Setting Variables *****************************************

    '*** Mirror Information ***

    '*** Reflection Information ****

    '*********************************************
    '**** Declare variables here ****
    '*********************************************

    '*********************************************************************************************************
    '******************************* Private Functions ***************************************************
    '*********************************************************************************************************
#Region "Private Functions"
    '**************************************************************************************
    '****************** Managing Program Settings *****************************************
    '**************************************************************************************
    Private Sub UpdateProgramWithProgramSettings()
        Try
            If programSettings IsNot Nothing Then

            End If
        Catch ex As Exception
            ' Exceptions are reported as their full ToString text, which includes the stack trace,
            ' and are not rethrown to the caller.
            gofer.HandleError(ex.ToString)
        End Try
    End Sub


    '**********************************************************************************************************************************
    '                                        General Methods for frmMain
    '**********************************************************************************************************************************

    '****************************************************************************************
    '*** Method is used to handle the clicking on the items not reflected link label. ****
    '*** This method also opens up a dialog containing the information regading these   ****
    '*** items.                                                                         ****
    '****************************************************************************************
    Private Sub lnkSelReflecListOfItemsNotReflected_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSelReflecListOfItemsNotReflected.LinkClicked

        Try
            ' Without a selected reflection the link does nothing, and no message is shown.
            If currentSelectedReflection IsNot Nothing Then


                Dim itemsNotReflected As New frmItemsNotReflectedList
                ' The list is assigned before ShowDialog, so it is already in place when the modal
                ' dialog opens. This handler does not return until the user closes that dialog.
                itemsNotReflected.itemList = currentSelectedReflection.ItemsNotCopied
                itemsNotReflected.ShowDialog()
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    '****************************************************************************************************************************************
    '                             Add Items To The Mirror Set List View
    '****************************************************************************************************************************************
#Region "Add Items To The Mirror Set List View"

#End Region
    '****************************** Actions Taken By frmMain ******************************************************
#Region "Actions Taken By frmMain"


    '******************************************************************************
    '*** Select the profile in the treeview                                    ****
    '******************************************************************************
    Private Sub SelectMirrorProfileNode(ByRef mir As Mirror)

        Try
            ' A Nothing mirror leaves the tree selection untouched.
            If mir IsNot Nothing Then
                ' Only the top-level nodes of trvMyMirrors are searched. The node whose Text
                ' equals mir.ProfileName is chosen, and Exit For stops at the first match, so with
                ' duplicate names the earlier node wins.
                For Each tNode As TreeNode In trvMyMirrors.Nodes
                    If tNode.Text = mir.ProfileName Then

                        ' Clearing the selection first makes the next assignment a real change
                        ' even when tNode is already selected, so the TreeView treats it as a new
                        ' selection.
                        trvMyMirrors.SelectedNode = Nothing
                        trvMyMirrors.SelectedNode = tNode
                        ' PopulateProfileView is called directly with the matched node, so the
                        ' profile view is filled for this node in addition to any effect of the
                        ' selection change.
                        PopulateProfileView(tNode)

                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub

    '****************************************************************************************************************************************
    '                                            Taskbar Animation
    '****************************************************************************************************************************************
#Region "Taskbar Animation"

    '*** Start Taskbar Animation ****
    Public Sub StartTaskBarAnimation()
        Try
            ' There is no InvokeRequired check here, unlike StopTaskBarAnimation, so the timer is
            ' started on whatever thread calls this method.
            Me.TimerBusyAnim.Start()
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    Public Sub StopTaskBarAnimation()

        Try
            ' the reflection threads hand this to the form's thread
            If InvokeRequired Then
                ' Invoke blocks the calling thread until the form's thread has run this same
                ' method. There InvokeRequired is False, so that second run reaches the timer and
                ' icon code.
                Invoke(New MethodInvoker(AddressOf StopTaskBarAnimation))
                ' Returning here keeps the calling thread from touching the timer and tray icon
                ' itself, and keeps the body from running twice.
                Exit Sub
            End If
            Me.TimerBusyAnim.Stop()
            ' After the timer stops, the tray icon is set back to the form's own Icon, so the tray
            ' shows it again once the busy period ends.
            Me.NotifyIconMain.Icon = Me.Icon
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub


#End Region

#End Region


#Region "Context Menu Actions Here"
    '************************************************************************************************************************************
    '**** Context Menu Stripe For Profiles And Mirrors In Profiles ****
    '************************************************************************************************************************************
#Region "Context Menu Stripe For Profiles and Mirrors in Profiles"

#Region "Main Context Menu"
    '******************************************************************************************************************************
    '**** Context Menu Stripe For Profiles And Mirrors In Profiles ****
    '******************************************************************************************************************************
    Private Sub conMenuTreeView_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim selNode As TreeNode = Me.trvMyMirrors.SelectedNode
            Dim conMenu As ContextMenu = Me.trvMyMirrors.ContextMenu

            ' The menu is cleared and rebuilt on every popup, so its items match the node selected
            ' at that moment and not the node from the previous popup.
            conMenu.MenuItems.Clear()

            If selNode IsNot Nothing Then

                ' A node with no Tag is treated as a profile node. Mirror and reflection nodes
                ' carry their object in Tag, and a Tag of any other type leaves the menu empty.
                If selNode.Tag Is Nothing Then
                    conMenu.MenuItems.Add("Add New Mirror", AddressOf ContextMenuProfileAddNewMirror)
                    conMenu.MenuItems.Add("Add Existing Mirror From File", AddressOf ContextMenuProfileAddMirrorFromFile)
                    ' A "-" caption adds a separator line to a WinForms ContextMenu.
                    conMenu.MenuItems.Add("-")
                    conMenu.MenuItems.Add("Add New Profile", AddressOf ContextMenuProfileAdd)
                    conMenu.MenuItems.Add("-")
                    conMenu.MenuItems.Add("Rename", AddressOf ContextMenuProfileRename)
                    conMenu.MenuItems.Add("Remove", AddressOf ContextMenuProfileRemove)

                ElseIf selNode.Tag.GetType Is GetType(Mirror) Then
                    ' GetType Is GetType(Mirror) matches the exact type only, so a Tag whose type
                    ' derives from Mirror falls through to the next test.
                    Dim mir As Mirror = CType(selNode.Tag, Mirror)

                    conMenu.MenuItems.Add("Reflect Now!", AddressOf ContextMenuMirrorReflectNow)

                    ' The auto-reflection toggle is offered only for mirrors using
                    ' BackupType.FullBackup. Its caption follows the current AutoBackupEnable
                    ' value, and both captions call the same handler, which inverts the flag. For
                    ' example, a mirror with AutoBackupEnable False shows "Enable Auto
                    ' Reflection", and clicking it sets the flag to True.
                    If mir.BackupMethod = BackupType.FullBackup Then
                        If mir.AutoBackupEnable = False Then
                            conMenu.MenuItems.Add("-")
                            conMenu.MenuItems.Add("Enable Auto Reflection", AddressOf ContextMenuMirrorToggleAutoReflection)
                        Else
                            conMenu.MenuItems.Add("-")
                            conMenu.MenuItems.Add("Disable Auto Reflection", AddressOf ContextMenuMirrorToggleAutoReflection)
                        End If
                    End If

                    conMenu.MenuItems.Add("-")
                    conMenu.MenuItems.Add("Settings", AddressOf ContextMenuMirrorSettings)
                    conMenu.MenuItems.Add("-")
                    conMenu.MenuItems.Add("Remove", AddressOf ContextMenuMirrorRemove)


                ElseIf selNode.Tag.GetType Is GetType(MirrorReflection) Then
                    Dim mirRefl As MirrorReflection = CType(selNode.Tag, MirrorReflection)

                    ' Archive and retrieve share one handler. The caption is picked from Archived
                    ' now, while the handler reads Archived again at click time to decide which
                    ' way to go.
                    If mirRefl.Archived Then
                        conMenu.MenuItems.Add("Retrieve Reflection From Its Archive", AddressOf ContextMenuReflectionArchive)
                    Else
                        conMenu.MenuItems.Add("Archive Reflection", AddressOf ContextMenuReflectionArchive)
                    End If

                    conMenu.MenuItems.Add("-")
                    conMenu.MenuItems.Add("Restore Reflection", AddressOf ContextMenuReflectionRestoreFull)
                    ' Writing to CD is offered only in this tree menu; the menu for the
                    ' reflections list view, built further down, leaves it out.
                    conMenu.MenuItems.Add("Write Reflection To CD (XP Only)", AddressOf ContextMenuReflectionWriteToCD)

                    conMenu.MenuItems.Add("-")
                    conMenu.MenuItems.Add("Exclude This Reflection", AddressOf ContextMenuReflectionExclude)

                End If

            Else

                ' With no node selected, the only option offered is adding a profile.
                conMenu.MenuItems.Add("Add New Profile", AddressOf ContextMenuProfileAdd)

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

#Region "About The Context Menu Events"

    '****************************************************************************************************************************************
    '    Menu Events Added If A Profile Is Right Clicked
    '****************************************************************************************************************************************
    Private Sub ContextMenuProfileAddNewMirror(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            ' The profile name is the selected node's Text. The popup adds this item only when the
            ' selected node has no Tag, so SelectedNode is that profile node.
            Me.CreateANewMirror(Me.trvMyMirrors.SelectedNode.Text)

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    Private Sub ContextMenuProfileAddMirrorFromFile(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            ' As with adding a new mirror, the selected profile node's Text is the profile name
            ' passed to LoadMirrorFromFile.
            Me.LoadMirrorFromFile(Me.trvMyMirrors.SelectedNode.Text)


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    '****************************************************************************************************************************************
    '    Menu Events Added If A Mirror In A Profile Is Right Clicked
    '****************************************************************************************************************************************
    Private Sub ContextMenuMirrorRemove(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' This handler works on the mirrorToEdit field, not on the node under the menu, so
            ' that field must already refer to the mirror the menu was opened for. If it is
            ' Nothing, reading its Name for the title throws, and the exception goes to
            ' HandleError before any dialog appears.
            If MessageBox.Show("Are you sure?" + ControlChars.NewLine + "(Removing the mirror will not cause its file (.mir) to be deleted.)", "Remove " + mirrorToEdit.Name + "?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' Only a Yes answer removes the mirror; No leaves the mirror and its tree node as
                ' they were.
                Me.RemoveMirror(mirrorToEdit)

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub


    '****************************************************************************************************************************************
    '    Menu Events Added If The Mirror Profiles Node Is Right Clicked
    '****************************************************************************************************************************************
    Private Sub ContextMenuProfileAdd(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            AddProfile()

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    '****************************************************************************************************************************************
    '    Menu Events Added If Is Right Clicked
    '****************************************************************************************************************************************
    Private Sub ContextMenuProfileRename(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If Me.trvMyMirrors.SelectedNode IsNot Nothing Then
                ' LabelEdit is switched on before BeginEdit because TreeNode.BeginEdit throws when
                ' the TreeView does not allow label editing.
                Me.trvMyMirrors.LabelEdit = True
                Me.trvMyMirrors.SelectedNode.BeginEdit()
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ContextMenuProfileRemove(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' This dialog uses OK and Cancel buttons, so the result is compared with
            ' DialogResult.OK. The profile is identified to RemoveProfile only by the selected
            ' node's Text.
            If MessageBox.Show("Removing the profile will not cause its mirror files (.mir) to be deleted.", "Remove " + trvMyMirrors.SelectedNode.Text + "?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then

                RemoveProfile(Me.trvMyMirrors.SelectedNode.Text)

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    '*****************************************************************************************************************************************
    '    Menu Events For ListView When Clicking On A Mirror The List View "Mirror Information"
    '****************************************************************************************************************************************

    Private Sub ContextMenuMirrorReflectNow(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ReflectSelectedMirrorNow()

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ContextMenuMirrorSettings(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ShowMirrorSettings(0)

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    Private Sub ContextMenuMirrorToggleAutoReflection(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If mirrorToEdit IsNot Nothing Then
                ' Reading the flag into autoBk and writing back its negation flips it: True
                ' becomes False and False becomes True. Nothing happens when mirrorToEdit is
                ' Nothing.
                Dim autoBk As Boolean = mirrorToEdit.AutoBackupEnable
                mirrorToEdit.AutoBackupEnable = Not autoBk
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    Private Sub ContextMenuReflectionRestoreFull(ByVal sender As Object, ByVal e As System.EventArgs)


        Try
            ' Unlike the mirror handlers, the reflection handlers check currentSelectedReflection
            ' and show a notice when none is selected.
            If currentSelectedReflection IsNot Nothing Then

                Me.RestoreReflection(currentSelectedReflection)

            Else

                MessageBox.Show("No reflection is selected. Select a reflection first.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub


    Private Sub ContextMenuReflectionArchive(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If currentSelectedReflection IsNot Nothing Then
                ' The direction is decided from Archived at click time: an archived reflection is
                ' retrieved, and any other is archived.
                If currentSelectedReflection.Archived = True Then
                    currentSelectedReflection.RetrieveFromArchive()
                Else
                    currentSelectedReflection.ArchiveReflection()
                End If
            Else

                MessageBox.Show("No reflection is selected. Select a reflection first.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    Private Sub ContextMenuReflectionExclude(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If currentSelectedReflection IsNot Nothing Then
                ' If the reflection has no myMirror, nothing is removed and no notice is shown.
                If currentSelectedReflection.myMirror IsNot Nothing Then
                    With currentSelectedReflection.myMirror
                        ' The entry is found in the mirror's Reflections by the reflection's Name.
                        ' When that name is already absent, the removal is skipped and the tree
                        ' node is still removed.
                        If .Reflections.ContainsKey(currentSelectedReflection.Name) Then
                            .Reflections.Remove(currentSelectedReflection.Name)
                        End If
                        currentSelectedReflection.myTreeNode.Remove()

                        ' Clearing and then setting SelectedNode moves the selection to the parent
                        ' mirror's node. It also makes that assignment register as a change even
                        ' if the mirror node was already selected.
                        trvMyMirrors.SelectedNode = Nothing
                        trvMyMirrors.SelectedNode = currentSelectedReflection.myMirror.myTreeNode

                        trvMyMirrors.Refresh()
                    End With

                End If
            Else
                MessageBox.Show("No reflection is selected. Select a reflection first.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ContextMenuReflectionWriteToCD(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If currentSelectedReflection IsNot Nothing Then
                ' SendReflectionsToCDWritingArea takes a list of reflections, so the single
                ' selected reflection is wrapped in a one-element ArrayList.
                Dim refList As New ArrayList
                refList.Add(currentSelectedReflection)

                SendReflectionsToCDWritingArea(refList)

            Else
                MessageBox.Show("No reflection is selected. Select a reflection first.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "Context Menu For Mirror Information ListView"
    '*** This method is used to set up the context menu for the listbox ***
    Private Sub conMenuLstMirrorInfo_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' The menu is rebuilt only when exactly one item is selected. With zero or several
            ' items selected, Clear is not reached and the menu keeps the items from its previous
            ' popup.
            If Me.lstMirrorInfo.SelectedItems.Count = 1 Then
                Dim selItem As ListViewItem = Me.lstMirrorInfo.SelectedItems(0)
                ' Only an item whose Tag is a TreeNode is handled. The Mirror is then read from
                ' that node's own Tag, two levels down from the list item.
                If selItem IsNot Nothing AndAlso selItem.Tag IsNot Nothing AndAlso selItem.Tag.GetType Is GetType(TreeNode) Then
                    Dim selectedNode As TreeNode = CType(selItem.Tag, TreeNode)
                    Dim conMenu As ContextMenu = Me.lstMirrorInfo.ContextMenu

                    conMenu.MenuItems.Clear()

                    If selectedNode IsNot Nothing AndAlso selectedNode.Tag.GetType Is GetType(Mirror) Then
                        Dim mir As Mirror = CType(selectedNode.Tag, Mirror)

                        ' These items repeat the mirror-node menu of trvMyMirrors and use the same
                        ' handlers, which act on mirrorToEdit and not on this list item.
                        conMenu.MenuItems.Add("Reflect Now!", AddressOf ContextMenuMirrorReflectNow)

                        If mir.BackupMethod = BackupType.FullBackup Then
                            If mir.AutoBackupEnable = False Then
                                conMenu.MenuItems.Add("-")
                                conMenu.MenuItems.Add("Enable Auto Reflection", AddressOf ContextMenuMirrorToggleAutoReflection)
                            Else
                                conMenu.MenuItems.Add("-")
                                conMenu.MenuItems.Add("Disable Auto Reflection", AddressOf ContextMenuMirrorToggleAutoReflection)
                            End If
                        End If

                        conMenu.MenuItems.Add("-")
                        conMenu.MenuItems.Add("Settings", AddressOf ContextMenuMirrorSettings)
                        conMenu.MenuItems.Add("-")
                        conMenu.MenuItems.Add("Remove", AddressOf ContextMenuMirrorRemove)
                    End If

                End If
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Context Menu For Reflected Mirrors ListView"
    '*** This method is used to set up the context menu for the listbox ***
    Private Sub conMenuLstMirrorInfoReflects_Popup(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' The same single-selection rule applies here as in the mirror information list.
            If Me.lstMirrorInfoReflecs.SelectedItems.Count = 1 Then
                Dim selItem As ListViewItem = Me.lstMirrorInfoReflecs.SelectedItems(0)
                If selItem IsNot Nothing AndAlso selItem.Tag IsNot Nothing AndAlso selItem.Tag.GetType Is GetType(TreeNode) Then
                    Dim selectedNode As TreeNode = CType(selItem.Tag, TreeNode)
                    Dim conMenu As ContextMenu = Me.lstMirrorInfoReflecs.ContextMenu

                    conMenu.MenuItems.Clear()

                    ' Here the TreeNode in the item's Tag must hold a MirrorReflection. The menu
                    ' matches the tree's reflection menu except that it offers no CD writing.
                    If selectedNode IsNot Nothing AndAlso selectedNode.Tag.GetType Is GetType(MirrorReflection) Then

                        Dim mirRefl As MirrorReflection = CType(selectedNode.Tag, MirrorReflection)

                        If mirRefl.Archived Then
                            conMenu.MenuItems.Add("Retrieve Reflection From Its Archive", AddressOf ContextMenuReflectionArchive)
                        Else
                            conMenu.MenuItems.Add("Archive Reflection", AddressOf ContextMenuReflectionArchive)
                        End If

                        conMenu.MenuItems.Add("-")
                        conMenu.MenuItems.Add("Restore Reflection", AddressOf ContextMenuReflectionRestoreFull)
                        conMenu.MenuItems.Add("-")
                        conMenu.MenuItems.Add("Exclude This Reflection", AddressOf ContextMenuReflectionExclude)

                    End If

                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub
#End Region

#End Region

#End Region

    '*****************************************************************************
    '****** Reflections Explorer Tree Node Context Menu Actions **********************
    '*****************************************************************************
#Region "Reflections Explorer Tree Node Context Menu Actions"
    Private Sub conMenuReflectionsTreeView_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim trvSelNode As TreeNode = Me.trvReflecExpl.SelectedNode
            Dim trvConMenu As ContextMenu = Me.trvReflecExpl.ContextMenu

            ' The menu is cleared on each popup, so a node without a String Tag leaves it empty.
            trvConMenu.MenuItems.Clear()

            If trvSelNode IsNot Nothing AndAlso trvSelNode.Tag IsNot Nothing Then

                ' Only nodes whose Tag is a String get a Restore Me item; the list view popup
                ' below treats such a String as the drive or directory path to restore.
                If trvSelNode.Tag.GetType Is GetType(String) Then

                    ' This popup does not copy the node's Tag into
                    ' reflectionDriveOrDirectoryToRestore. The click handler reads that field, so
                    ' it must already hold this node's path when the item is clicked.
                    trvConMenu.MenuItems.Add("Restore Me", AddressOf trvReflecExplContextMenuRestoreMeDriveOrDirectory)

                End If
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub trvReflecExplContextMenuRestoreMeDriveOrDirectory(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If Me.currentSelectedReflection IsNot Nothing Then
                ' stsbMain.Refresh repaints the bar immediately, so the message shows before the
                ' restore calls below are made and not only at the next idle paint.
                StatusBarPanelInfo.Text = "Restoring a reflection. Please wait..."
                stsbMain.Refresh()

                ' The chosen path is split on separators to decide what to restore. For example,
                ' "C:" gives one part and is restored as a whole drive. "C:\Data\Docs" gives three
                ' parts and is treated as a directory. Split always returns at least one element,
                ' so the Length > 1 branch covers every other case.
                Dim pathParts() As String = Me.reflectionDriveOrDirectoryToRestore.Split(Path.DirectorySeparatorChar)
                ' A trailing separator changes the branch. For example, "C:\" splits into "C:" and
                ' an empty string, which is two parts, so it goes to the directory branch and not
                ' to RestoreDrive.
                If pathParts.Length = 1 Then

                    Me.currentSelectedReflection.RestoreDrive(Me.reflectionDriveOrDirectoryToRestore)
                ElseIf pathParts.Length > 1 Then

                    ' A path that the reflection holds as a source directory is restored from its
                    ' MirrorDirInfo. If the lookup returns Nothing, nothing is restored and no
                    ' notice is shown.
                    If Me.currentSelectedReflection.DoesContainSourceDirectory(Me.reflectionDriveOrDirectoryToRestore) Then
                        Dim reflectionSourceDirInfo As MirrorDirInfo = Me.currentSelectedReflection.RetrieveSourceDirectory(reflectionDriveOrDirectoryToRestore)
                        If reflectionSourceDirInfo IsNot Nothing Then
                            Me.currentSelectedReflection.RestoreDirectory(reflectionSourceDirInfo)
                        End If
                    Else
                        ' Any other multi-part path, one the reflection does not hold as a source
                        ' directory, goes to RestoreFromIntermediateDirectory.
                        Me.currentSelectedReflection.RestoreFromIntermediateDirectory(reflectionDriveOrDirectoryToRestore)
                    End If
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            ' Finally sets the status bar back to Idle in every case: when the restore succeeded,
            ' when it threw, and when it was skipped because no reflection was selected.
            StatusBarPanelInfo.Text = "Idle"
            stsbMain.Refresh()
        End Try


    End Sub
#End Region

    '*****************************************************************************
    '****** Reflections Explorer ListView Context Menu Actions *******************
    '*****************************************************************************
#Region "Reflections Explorer ListView Context Menu Actions ****"
    Private Sub conMenuReflectionsListView_Popup(ByVal sender As Object, ByVal e As System.EventArgs)


        Try

            ' As in the other list popups, the menu is rebuilt only when a single item is
            ' selected.
            If Me.lstReflecExpl.SelectedItems.Count = 1 Then
                Dim selectedListViewItem As ListViewItem = Me.lstReflecExpl.SelectedItems(0)
                Dim lstConMenu As ContextMenu = Me.lstReflecExpl.ContextMenu

                lstConMenu.MenuItems.Clear()

                If selectedListViewItem IsNot Nothing AndAlso selectedListViewItem.Tag IsNot Nothing Then
                    If selectedListViewItem.Tag.GetType Is GetType(TreeNode) Then
                        Dim selNodeFromTreeView As TreeNode = CType(selectedListViewItem.Tag, TreeNode)

                        If selNodeFromTreeView IsNot Nothing Then
                            If selNodeFromTreeView.Tag IsNot Nothing Then
                                ' A TreeNode whose Tag is a String stands for a drive or a
                                ' directory; a FileInfo Tag, handled below, stands for a single
                                ' file.
                                If selNodeFromTreeView.Tag.GetType Is GetType(String) Then
                                    ' The popup records what to restore now, and the click handler
                                    ' reads restoreFile and these fields later. This pairing is
                                    ' what ties the menu item to the entry that was selected.
                                    Me.restoreFile = False
                                    Me.reflectionDriveOrDirectoryToRestore = CType(selNodeFromTreeView.Tag, String)
                                    lstConMenu.MenuItems.Add("Restore Me", AddressOf lstReflecExplContextMenuRestoreMeDriveOrDirectory)

                                End If
                            End If

                        End If
                    ElseIf selectedListViewItem.Tag.GetType Is GetType(FileInfo) Then
                        ' For a file, only reflectionFileToRestore is set, and
                        ' reflectionDriveOrDirectoryToRestore keeps its old value. restoreFile
                        ' True tells the handler to ignore that path field.
                        Me.restoreFile = True
                        lstConMenu.MenuItems.Add("Restore Me", AddressOf lstReflecExplContextMenuRestoreMeDriveOrDirectory)
                        Me.reflectionFileToRestore = CType(selectedListViewItem.Tag, FileInfo)

                    End If
                End If


            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lstReflecExplContextMenuRestoreMeDriveOrDirectory(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If Me.currentSelectedReflection IsNot Nothing Then
                StatusBarPanelInfo.Text = "Restoring a reflection. Please wait..."
                stsbMain.Refresh()


                ' restoreFile was set when the menu popped up. False means the stored
                ' path in reflectionDriveOrDirectoryToRestore is used. True means
                ' reflectionFileToRestore is used.
                If Me.restoreFile = False Then

                    ' The drive and directory choice follows the same steps as
                    ' trvReflecExplContextMenuRestoreMeDriveOrDirectory.
                    Dim pathParts() As String = Me.reflectionDriveOrDirectoryToRestore.Split(Path.DirectorySeparatorChar)
                    If pathParts.Length = 1 Then
                        Me.currentSelectedReflection.RestoreDrive(Me.reflectionDriveOrDirectoryToRestore)
                    ElseIf pathParts.Length > 1 Then

                        If Me.currentSelectedReflection.DoesContainSourceDirectory(Me.reflectionDriveOrDirectoryToRestore) Then
                            Dim reflectionSourceDirInfo As MirrorDirInfo = Me.currentSelectedReflection.RetrieveSourceDirectory(reflectionDriveOrDirectoryToRestore)
                            If reflectionSourceDirInfo IsNot Nothing Then
                                Me.currentSelectedReflection.RestoreDirectory(reflectionSourceDirInfo)
                            End If
                        Else
                            Me.currentSelectedReflection.RestoreFromIntermediateDirectory(Me.reflectionDriveOrDirectoryToRestore)
                        End If
                    End If
                Else
                    ' The FileInfo stored by the popup is passed straight to RestoreFile.
                    Me.currentSelectedReflection.RestoreFile(Me.reflectionFileToRestore)
                End If

            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            ' As in the tree view handler, the bar returns to Idle whether or not the restore ran
            ' or succeeded.
            StatusBarPanelInfo.Text = "Idle"
            stsbMain.Refresh()
        End Try

    End Sub
#End Region

    '*************************************************************************************
    '************* MyComputer ListView Context Menu For Disk *********************************
    '*************************************************************************************
#Region "MyComputer ListView Context Menu Actions ****"
    Private Sub conMenuMyComputerExplorerListView_Popup(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            ' A single selected item with a non-Nothing Tag is required. The item's Tag decides
            ' whether a folder or a file Properties entry is offered.
            If Me.lstMyComputer.SelectedItems.Count = 1 Then
                Dim selectedListViewItem As ListViewItem = Me.lstMyComputer.SelectedItems(0)


                If selectedListViewItem IsNot Nothing AndAlso selectedListViewItem.Tag IsNot Nothing Then

                    Dim lstConMenu As ContextMenu = Me.lstMyComputer.ContextMenu

                    lstConMenu.MenuItems.Clear()

                    If selectedListViewItem.Tag.GetType Is GetType(TreeNode) Then
                        ' The folder node and the file are kept in separate fields. A popup for a
                        ' folder leaves lstMyComputerSelectedFile unchanged and the other way
                        ' round, and each handler reads only its own field.
                        Me.lstMyComputerSelectedFolder = CType(selectedListViewItem.Tag, TreeNode)
                        lstConMenu.MenuItems.Add("Properties", AddressOf lstMyComputerContextMenuFolder)
                    ElseIf selectedListViewItem.Tag.GetType Is GetType(FileInfo) Then
                        Me.lstMyComputerSelectedFile = CType(selectedListViewItem.Tag, FileInfo)
                        lstConMenu.MenuItems.Add("Properties", AddressOf lstMyComputerContextMenuFile)

                    End If

                End If
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    Private Sub lstMyComputerContextMenuFile(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Exists is checked before asking for the Windows Properties dialog, so a Nothing or
            ' missing file opens nothing.
            If Me.lstMyComputerSelectedFile IsNot Nothing AndAlso Me.lstMyComputerSelectedFile.Exists Then
                ShowWindowsPropertiesDialog(lstMyComputerSelectedFile.FullName)
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    Private Sub lstMyComputerContextMenuFolder(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The stored TreeNode must carry a DirectoryInfo in its Tag. Any other Tag type opens
            ' nothing.
            If Me.lstMyComputerSelectedFolder IsNot Nothing AndAlso Me.lstMyComputerSelectedFolder.Tag.GetType Is GetType(IO.DirectoryInfo) Then
                Dim folderInfo As DirectoryInfo = CType(Me.lstMyComputerSelectedFolder.Tag, DirectoryInfo)

                ' The folder's FullName is passed on only if the folder exists.
                If folderInfo.Exists Then
                    ShowWindowsPropertiesDialog(folderInfo.FullName)
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub
#End Region

    '*************************************************************************************************************
    '************* Adding based on the option the user selected *************************************************
    '***********************************************************************
#Region "Add an object based on the passed boolean value"
    Private Sub CreateNewReflection(ByRef mir As Mirror)
        Try
            ' A Nothing mirror is ignored. Otherwise the Mirror creates the reflection itself, and
            ' mir is not reassigned even though it is passed ByRef.
            If mir IsNot Nothing Then

                mir.CreateNewReflection()
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub


#End Region

#End Region

#End Region
    '********************************** End Of Private Functions *******************************************

End Class
