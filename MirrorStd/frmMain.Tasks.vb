' Carries out the main form's tasks on profiles, mirrors and reflections: creating, loading,
' removing and renaming them, reflecting or restoring them, and copying reflections to the CD
' writing area, plus saving and loading the program settings. The state they share lives on the
' form: programSettings holds the profile name list and the included mirror list, mirrorToEdit
' holds the mirror being worked on, and trvMyMirrors shows profiles as top-level nodes with mirror
' nodes beneath. Profile nodes made here carry no Tag while mirror nodes carry their Mirror, and
' the delegates tell the two apart that way. Every change is applied to both the settings lists
' and the tree, and mirrors are written through mirFileMan when they are created, removed or moved
' to a renamed profile. Most methods catch every exception and hand its text to gofer.HandleError,
' so errors do not reach the caller.
Imports System.Runtime.InteropServices
Imports System.Timers
Imports System.IO
Imports System.Threading
Imports System.Management
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form



#Region " Windows Form Designer generated code "

#End Region

    Private Sub lstMirrorInfoReflecs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMirrorInfoReflecs.MouseDown
        Try
            ' Only a right click changes anything; the selection and the context menu's items are
            ' cleared even when the click lands on empty space.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                'Update the selected item if you right click on it
                lstMirrorInfoReflecs.SelectedItems.Clear()
                lstMirrorInfoReflecs.ContextMenu.MenuItems.Clear()
                ' GetItemAt returns Nothing over empty space, which leaves the list with no
                ' selection. A list without a ContextMenu makes the line above throw, and the
                ' catch handles that.
                Dim item As ListViewItem = lstMirrorInfoReflecs.GetItemAt(e.X, e.Y)
                If Not item Is Nothing Then
                    item.Selected = True
                End If
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub TimerBusyAnim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerBusyAnim.Tick
        Try
            ' Frames run from 1 to animMaxCount inclusive. The reset happens only once the counter
            ' has passed the maximum, so with animMaxCount = 4 the ticks show light1 to light4 and
            ' then light1 again.
            If Me.animCurrent > Me.animMaxCount Then
                Me.animCurrent = 1
            End If

            ' The path is plain concatenation, so animLocation needs its trailing separator. A
            ' frame file that is missing is skipped, but the counter still moves on.
            Dim imgLoc As String = Me.animLocation & "light" & Me.animCurrent.ToString & ".ico"
            If System.IO.File.Exists(imgLoc) Then
                Dim oldIcon As System.Drawing.Icon = Me.NotifyIconMain.Icon
                Me.NotifyIconMain.Icon = New System.Drawing.Icon(imgLoc)
                ' The form's own icon, set back when the animation stops, stays in use.
                If Not oldIcon Is Nothing AndAlso Not oldIcon Is Me.Icon Then oldIcon.Dispose()
            End If
            ' Exceptions here are ignored without a message, so a bad frame file does not
            ' interrupt the timer.
            Me.animCurrent += 1
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuHelpActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpActivate.Click
        Try
            If Not Me.CheckActivation Then
                'Create the machine key and lock to the license file
                Dim noOfTimes As Integer = Me.GetNumberOfTimesUsed
                Dim frmActivate As New frmActivateProduct
                ' The dialog is given one less than the stored count; a count of 5 is passed on as
                ' 4.
                frmActivate.numberOfTimesUsed = noOfTimes - 1
                frmActivate.ShowDialog()
            Else
                MessageBox.Show("This installation of Mirror 2005 Standard Edition is licenced.", "Activation Completed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub CreateNewMirrorDelegate()
        Try
            'Check if the user selected a profile. otherwise set selected profile to nothing.
            If Not Me.trvMyMirrors.SelectedNode Is Nothing AndAlso Me.trvMyMirrors.SelectedNode.Tag Is Nothing Then
                Me.CreateANewMirror(Me.trvMyMirrors.SelectedNode.Text)
            Else
                Me.CreateANewMirror("")
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub LoadMirrorDelegate()
        Try
            'Check if the user selected a profile or mirror. load directly to the selected profile.
            If Not Me.trvMyMirrors.SelectedNode Is Nothing AndAlso Me.trvMyMirrors.SelectedNode.Tag Is Nothing Then
                Me.LoadMirrorFromFile(Me.trvMyMirrors.SelectedNode.Text)
            Else
                MessageBox.Show("No profile is select to which the mirror should belong." & Chr(13) & Chr(10) & "Select a profile first before loading the mirror.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' At least one profile must exist. Before the mirror goes into the included list and the tree,
    ''' its file is written, so a failed save leaves both unchanged.
    ''' </summary>
    Private Sub CreateANewMirror(ByVal selectedProfile As String)
        Try
            If Me.programSettings.ProfilesNameList.Count > 0 Then
                Dim frmNewMirror As New frmNewMirror
                frmNewMirror.defaultLocation = Me.programSettings.DefaultMirrorLocation
                frmNewMirror.profilesList = Me.programSettings.ProfilesNameList
                frmNewMirror.selectedProfile = selectedProfile
                If frmNewMirror.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.mirrorToEdit = New Mirror
                    Me.mirrorToEdit.frm = Me
                    Me.mirrorToEdit.Name = frmNewMirror.mirrorName
                    Me.mirrorToEdit.ProfileName = frmNewMirror.selectedProfile
                    'Create the mirror file.
                    Me.mirFileMan.SaveMirrorAs(Me.mirrorToEdit, frmNewMirror.filename)
                    Me.programSettings.IncludedMirrorList.Add(Me.mirrorToEdit)

                    'Add the new mirror to the tree view
                    For Each node As TreeNode In Me.trvMyMirrors.Nodes
                        If node.Text = Me.mirrorToEdit.ProfileName Then
                            Dim mirrorTreeNode As New TreeNode(Me.mirrorToEdit.Name)
                            mirrorTreeNode.ImageIndex = 1
                            mirrorTreeNode.SelectedImageIndex = 1
                            mirrorTreeNode.Tag = Me.mirrorToEdit
                            Me.mirrorToEdit.myTreeNode = mirrorTreeNode
                            node.Nodes.Add(mirrorTreeNode)
                            Exit For
                        End If
                    Next
                    ShowMirrorSettings(1)
                End If
            Else
                MessageBox.Show("No profiles exists. Create a profile first to which the mirror should belong.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub LoadMirrorFromFile(ByVal selectedProfile As String)
        Try
            If Me.programSettings.ProfilesNameList.Count > 0 Then
                ' The empty name is what the delegate passes when a mirror node or nothing is
                ' selected, and loading requires a real profile.
                If selectedProfile = "" Then
                    MessageBox.Show("No profile is select to which the mirror should belong." & Chr(13) & Chr(10) & "Select a profile first before loading the mirror.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                Dim ofdMirror As New OpenFileDialog

                ofdMirror.Filter = "Mirror files (*.mir)|*.mir"
                If ofdMirror.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If System.IO.File.Exists(ofdMirror.FileName) Then
                        'It can happen that there is another mirror with the same file location being
                        'monitored by a file watcher. When a mirror (file) is changed, this changes the
                        'mirror last accessed time and triggers the watcher. This causes two instances of the
                        'mirror file to be backed up by auto backup.

                        'To handle this problem check if there already is a mirror loaded with the same filename
                        'if so then do not load it.
                        If IsMirrorWithFileNameLoaded(ofdMirror.FileName) Then
                            MessageBox.Show("The mirror from file '" & ofdMirror.FileName & "' is already loaded." & Chr(13) & Chr(10) & "A mirror file can only be loaded once and belong to only one profile.", "Mirror File Not Loaded", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        ' The loaded mirror's links to this form are set here, along with the
                        ' links from each of its reflections back to the mirror, and its
                        ' reflected-dates list starts empty.
                        Dim mir As Mirror = Me.mirFileMan.LoadMirror(ofdMirror.FileName)
                        mir.frm = Me
                        mir.ProfileName = selectedProfile
                        mir.datesReflectedList = New System.Collections.ArrayList
                        For Each reflec As MirrorReflection In mir.Reflections.Values
                            reflec.myMirror = mir
                            reflec.frm = Me
                        Next

                        'Added extra check to solve bug when loading watche based
                        'auto backup mirror after exiting it's settings have been changed
                        'bug caused it's watchers to become null and add system.object exception.
                        If mir.BackupMethod = BackupMethods.AutoBackup Then
                            ' Assigning the property its own value runs its setter again, which
                            ' rebuilds the auto backup state for the loaded mirror.
                            mir.AutoBackupEnable = mir.AutoBackupEnable
                        End If
                        Me.programSettings.IncludedMirrorList.Add(mir)
                        Me.UpdateMirrorExplorer()
                        ' The explorer is rebuilt before the backup settings are reapplied, so the
                        ' mirror appears under its profile even if reinitialising fails.
                        Me.ReinitalizeMirrorSettings(mir)
                    End If
                End If
            Else
                MessageBox.Show("No profiles exists. Create a profile first to which the mirror should belong.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A mirror that is busy reflecting is refused. One that is not in the included list is left
    ''' alone, which makes a second call for the same mirror harmless.
    ''' </summary>
    Private Sub RemoveMirror(ByRef mir As Mirror)
        Try
            If Not mir Is Nothing Then
                If mir.busyReflecting Then 'lock it.
                    MessageBox.Show("Can not remove the mirror '" & mir.Name & "' because it is busy reflecting.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ElseIf Me.programSettings.IncludedMirrorList.Contains(mir) Then
                    'Disable backup so when it removed from the container it is not
                    mir.AutoBackupEnable = False

                    'Save the mirror.
                    Me.mirFileMan.SaveMirror(mir)
                    ' The mirror has auto backup turned off and is saved before it leaves the list
                    ' and the tree. mirrorToEdit is cleared whether or not it was this mirror.
                    Me.programSettings.IncludedMirrorList.Remove(mir)
                    mir.myTreeNode.Remove()
                    ' This runs after the tree node is removed and still uses the mirror's
                    ' ProfileName to find the node to select.
                    Me.SelectMirrorProfileNode(mir)
                    mirrorToEdit = Nothing
                End If
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub SaveProgramSettingsToFile()
        Dim settingsStream As FileStream = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim filename As String
            filename = Me.programSettingsFilename
            ' The settings folder is created when it is missing, so a first run can write the
            ' file.
            Dim fd As New FileInfo(filename)
            Dim diInfo As New DirectoryInfo(fd.DirectoryName)
            If Not diInfo.Exists Then
                diInfo.Create()
            End If

            ' The settings are written to a new file first, and the old file is replaced only
            ' once that write has succeeded.
            settingsStream = New FileStream(filename & ".tmp", FileMode.Create, FileAccess.Write, FileShare.None)

            ' When SaveObjectToFile reports failure, the old settings file is kept unchanged and
            ' the .tmp file stays behind.
            If Me.gofer.SaveObjectToFile(settingsStream, programSettings) Then
                ' The temporary stream was opened with FileShare.None and must be closed before
                ' the file can be moved. Closing it again in Finally is harmless.
                settingsStream.Close()
                If File.Exists(filename) Then File.Delete(filename)
                File.Move(filename & ".tmp", filename)
            End If

        Catch ex As IOException
            gofer.HandleError(ex.ToString)
        Catch ex As PathTooLongException
        Catch ex As System.UnauthorizedAccessException
            ' A missing write permission is reported to the user with a message box instead of
            ' going through the general error handler.
            MessageBox.Show("The program could not save its settings file." & _
                Chr(13) & Chr(10) & "This error might occur if Mirror does not have write permission for the installation directory." & _
                Chr(13) & Chr(10) & "Please check the permissions for the installation directory or install Mirror to another location." & _
                Chr(13) & Chr(10) & Chr(13) & Chr(10) & "See the help guide for more information or contact the Mirror support team.", "Mirror Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        Finally
            If Not settingsStream Is Nothing Then settingsStream.Close()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub LoadProgramSettingsFromFile()
        Dim settingsStream As FileStream = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim filename As String = Me.programSettingsFilename
            ' On a first run the current in-memory settings are saved first, which creates the
            ' file that is then read back. If that save fails, the file is still missing and
            ' programSettings keeps its value.
            If Not File.Exists(filename) Then Me.SaveProgramSettingsToFile()
            If File.Exists(filename) Then
                settingsStream = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' The whole settings object is replaced, so the profile and mirror lists become
                ' those from the file.
                Me.programSettings = CType(Me.gofer.LoadObjectFromFile(settingsStream), MainProgramSettings)
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        Finally
            If Not settingsStream Is Nothing Then settingsStream.Close()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' New names take the form "New Profile (n)", with n counting up from 1 until no existing name
    ''' matches. With "Home" and "New Profile (1)" present, the first pass finds (1) and the second
    ''' picks "New Profile (2)". The bare "New Profile" is used only when the list is empty, and in
    ''' that case the tree is also cleared first.
    ''' </summary>
    Private Sub AddProfile()
        Try
            Dim isNameOk As Boolean = False
            Dim counter As Integer = 1
            Dim newName As String = "New Profile"
            While Not isNameOk
                If Me.programSettings.ProfilesNameList.Count = 0 Then
                    Me.trvMyMirrors.Nodes.Clear()
                    Exit While
                End If

                Dim profNameFound As Boolean = False
                For Each profileName As String In Me.programSettings.ProfilesNameList
                    newName = "New Profile" & " (" & counter.ToString & ")"
                    If profileName = newName Then profNameFound = True : Exit For
                Next
                If profNameFound Then
                    isNameOk = False
                Else
                    isNameOk = True
                End If
                counter += 1
            End While
            Me.programSettings.ProfilesNameList.Add(newName)

            Me.trvMyMirrors.BeginUpdate()
            Dim profileNode As TreeNode = New TreeNode(newName)
            profileNode.ImageIndex = 0
            profileNode.SelectedImageIndex = 0
            Me.trvMyMirrors.Nodes.Add(profileNode)

        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        Finally
            Me.trvMyMirrors.EndUpdate()
        End Try
    End Sub

    Private Sub RemoveProfile(ByVal profileName As String)
        Try
            ' The matching mirrors are copied out first because RemoveMirror removes them from
            ' IncludedMirrorList, which cannot change while it is being enumerated.
            Dim mirrorList As New System.Collections.ArrayList()
            'First check if there is no mirror busy reflecting which belongs to this profile
            For Each mir As Mirror In Me.programSettings.IncludedMirrorList
                If mir.ProfileName = profileName Then
                    'Add those mirror to be removed to a list.
                    mirrorList.Add(mir)
                End If
            Next

            ' All of the mirrors are checked before any of them is removed, so the profile is
            ' either removed whole or left untouched.
            For Each mir As Mirror In mirrorList
                'Check if any mirror is busy reflecting.
                If mir.busyReflecting Then
                    MessageBox.Show("Can not remove the profile '" & profileName & "' as some of its mirrors are busy reflecting.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Next

            'Remove all don't worry about still busy reflecting as no mirror is busy
            For Each mir As Mirror In mirrorList
                Me.RemoveMirror(mir)
            Next

            'remove the profile
            For Each n As TreeNode In Me.trvMyMirrors.Nodes
                If n.Text = profileName Then
                    n.Remove()
                End If
            Next
            'Attempt to find the profile and remove it
            If Me.programSettings.ProfilesNameList.Contains(profileName) Then
                Me.programSettings.ProfilesNameList.Remove(profileName)
            End If
            ' After the removals the explorer is rebuilt and the view returns to the profile view
            ' with an empty header and info list.
            Me.PopulateMirrorExplorer()
            Me.ShowProfileView()
            Me.lblTopHeader.Text = ""
            Me.lstMirrorInfo.Items.Clear()
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub RenameProfile(ByVal oldName As String, ByVal newName As String)
        Try
            Dim profindex As Integer = -999
            For Each profileName As String In Me.programSettings.ProfilesNameList
                'Find the index of the profile to be renamed.
                If profileName = oldName Then
                    ' IndexOf returns the first equal entry, which is the same one the loop just
                    ' found. With {"Home", "Work"}, renaming "Work" gives index 1.
                    profindex = Me.programSettings.ProfilesNameList.IndexOf(profileName)
                    Exit For
                End If
            Next
            ' profindex stays at -999 when oldName is not in the list, and nothing changes.
            ' The tree node text is left to the label edit; each mirror of the profile takes the
            ' new name and is saved, so a rebuild from the files keeps it under the profile.
            If profindex >= 0 Then
                Me.programSettings.ProfilesNameList.Item(profindex) = newName
                For Each mir As Mirror In Me.programSettings.IncludedMirrorList
                    ' Each mirror under the old name is saved right away, so its file records the
                    ' new profile name.
                    If mir.ProfileName = oldName Then mir.ProfileName = newName : Me.mirFileMan.SaveMirror(mir)
                Next
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ReflectSelectedMirrorNow()
        Try
            If mirrorToEdit Is Nothing Then
                MessageBox.Show("No mirror is selected. Select a mirror first.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' A reflection is created for the mirror being edited, and its on-screen elements are
            ' then refreshed to show it.
            Me.CreateNewReflection(mirrorToEdit)
            Me.mirrorToEdit.DisplayGUIElements()
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Function IsMirrorWithFileNameLoaded(ByVal filename As String) As Boolean
        Try
            For Each mir As Mirror In Me.programSettings.IncludedMirrorList
                ' GetFullPath normalises relative and ".." segments, so "C:\a\..\b.mir" matches a
                ' mirror stored as "C:\b.mir".
                If Path.GetFullPath(mir.FileName) = Path.GetFullPath(filename) Then
                    Return True
                End If
            Next

            ' If an exception is handled, the function ends without a Return and so gives the
            ' Boolean default, False, and the load goes ahead.
            Return False

        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    Private Sub RestoreReflection(ByRef reflec As MirrorReflection)
        Try
            If Not reflec Is Nothing Then
                ' The status bar is painted before the restore starts because RestoreFull runs on
                ' the UI thread and the bar cannot redraw until it returns.
                Me.StatusBarPanelInfo.Text = "Restoring a reflection. Please wait..."
                Me.stsbMain.Refresh()
                reflec.RestoreFull()
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        Finally
            ' "Idle" is set in Finally, so it is shown after both a successful restore and a
            ' failed one.
            Me.StatusBarPanelInfo.Text = "Idle"
            Me.stsbMain.Refresh()
        End Try
    End Sub

    Private Sub ShowWindowsPropertiesDialog(ByVal filename As String)
        Try
            Dim SEI As New SHELLEXECUTEINFO
            ' ShellExecuteEx requires cbSize to equal the structure's size. SEE_MASK_INVOKEIDLIST
            ' together with the "properties" verb opens the shell's Properties sheet for the file.
            SEI.cbSize = Marshal.SizeOf(GetType(SHELLEXECUTEINFO))
            SEI.lpFile = filename
            SEI.nShow = SW_SHOW
            SEI.fMask = SEE_MASK_INVOKEIDLIST
            SEI.lpVerb = "properties"
            ' The return value is not checked. Path, IO and access exceptions are ignored without
            ' a message, and only other exceptions are reported.
            ShellExecuteEX(SEI)
        Catch ex As PathTooLongException
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ReinitalizeMirrorSettings(ByRef mir As Mirror)
        Try
            If Not mir Is Nothing Then
                'Reinitalize the backup method and 
                'resume backup if it is enabled.
                If mir.BackupMethod = BackupMethods.ManuallyBackup Then
                    mir.myStatusInfo = "Manual"
                ElseIf mir.BackupMethod = BackupMethods.AutoBackup Then
                    If mir.AutoBackupMethod = AutoBackupMethods.EveryXDays Then
                        If mir.AutoBackupEnable Then
                            mir.AutoBackupEnable = True
                        Else
                            mir.AutoBackupEnable = False
                        End If

                    ElseIf mir.AutoBackupMethod = AutoBackupMethods.WhenCreateOrModifyFolder Then
                        If mir.AutoBackupEnable Then
                            mir.AutoBackupEnable = True
                        Else
                            mir.AutoBackupEnable = False
                        End If

                    ElseIf mir.AutoBackupMethod = AutoBackupMethods.OnChangeOfFile Then
                        ' For file-change backup the setter is re-run only when backup is enabled
                        ' and the watchers are still Nothing, so watchers that already exist are
                        ' not rebuilt.
                        If mir.AutoBackupEnable Then
                            'Check if the watchers have not been reinitalized.
                            If mir.fileWatchers Is Nothing Then
                                mir.AutoBackupEnable = True
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub SendReflectionsToCDWritingArea(ByRef reflecList As System.Collections.ArrayList)
        Try
            If Not reflecList Is Nothing Then
                'Where is the CD writing area on the drive?
                'Get it's location from the registry
                Dim HKCU As RegistryKey
                HKCU = Registry.CurrentUser
                Dim CDBurningLocationKey As RegistryKey
                Dim CDLocation As String
                ' The CD writing area is the "CD Burning" value under the current user's Shell
                ' Folders key. When that value is absent, Directory.Exists receives Nothing and
                ' returns False, so the message below is shown.
                CDBurningLocationKey = HKCU.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
                CDLocation = CType(CDBurningLocationKey.GetValue("CD Burning"), String)

                If System.IO.Directory.Exists(CDLocation) Then
                    'copy the backup/reflection to the CD writing area
                    Dim fWait As New frmWait
                    fWait.lblInfo.Text = "Copying data to the CD Image..."
                    ' The wait form is refreshed after it is shown because the copy below blocks
                    ' the UI thread.
                    fWait.Show()
                    fWait.Refresh()
                    For Each reflec As MirrorReflection In reflecList
                        ' Reflections whose backup folder no longer exists are skipped. Each
                        ' remaining folder is copied into the same CD location.
                        If System.IO.Directory.Exists(reflec.BackupLocation) Then
                            Me.CopyDirAndContents(reflec.BackupLocation, CDLocation)
                        End If
                    Next
                    fWait.Close()
                Else
                    MessageBox.Show("Mirror 2005 could not find the temporary CD writing area on your system. The CD writing process can not continue.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As System.Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

End Class
