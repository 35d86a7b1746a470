' Builds and refreshes the main window's views of profiles, mirrors and reflections, and the
' panels that describe the current selection. The tree has one top-level node per profile name,
' then mirrors, then reflections, and each node's Tag holds its Mirror or MirrorReflection. Each
' mirror and reflection also keeps its own node in myTreeNode, and the list views, settings dialog
' and renames reach the tree through that link. PopulateMirrorExplorer reloads every mirror from
' disk and replaces programSettings.IncludedMirrorList, while UpdateMirrorExplorer only redraws
' that list. The info panels read the form fields mirrorToEdit and currentSelectedReflection, so
' those must point at the current selection before the panels are refreshed. Errors are passed as
' text to gofer.HandleError and are not rethrown.
Imports Gofer
Imports MirrorStd.Std
Imports System.IO
Imports System.Management
Imports System.Security.Permissions
Imports System.Security.Principal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Mirror Method routines"

    ''' <summary>
    ''' Rebuilds the tree from disk. Each included mirror is reloaded from its file and mirrors
    ''' whose file is gone are dropped. programSettings.IncludedMirrorList is then replaced by the
    ''' reloaded objects, so later code works with the loaded instances rather than the old list
    ''' entries.
    ''' </summary>
    Private Sub PopulateMirrorExplorer()
        Try
            ' BeginUpdate stops repainting while nodes are added. The Finally block's EndUpdate
            ' keeps the two paired even when loading throws partway through.
            trvMyMirrors.BeginUpdate()
            trvMyMirrors.Nodes.Clear()
            ' Each rebuild attaches new, empty context menus to the three controls and hooks their
            ' Popup events. Handlers added to the previous menu objects do not carry over to the
            ' new ones.
            trvMyMirrors.ContextMenu = New ContextMenu
            AddHandler trvMyMirrors.ContextMenu.Popup, AddressOf conMenuTreeView_Popup
            lstMirrorInfo.ContextMenu = New ContextMenu
            AddHandler lstMirrorInfo.ContextMenu.Popup, AddressOf conMenuLstMirrorInfo_Popup

            lstMirrorInfoReflecs.ContextMenu = New ContextMenu
            AddHandler lstMirrorInfoReflecs.ContextMenu.Popup, AddressOf conMenuLstMirrorInfoReflects_Popup

            ' Profile nodes use image 0, mirrors image 1, and reflections image 2 or 3. Mirrors
            ' are later placed by matching node Text against ProfileName, so the profile name is
            ' the only link between a mirror and its node.
            For Each myProfName As String In programSettings.ProfilesNameList
                Dim myMirrorProfNode As New TreeNode(myProfName)
                myMirrorProfNode.ImageIndex = 0
                myMirrorProfNode.SelectedImageIndex = 0
                trvMyMirrors.Nodes.Add(myMirrorProfNode)
            Next
            Dim refreshedMirrorList As ArrayList = programSettings.IncludedMirrorList
            Dim myMirrors As New ArrayList

            'REMOVE NON EXISTENT MIRRORS FROM PROFILE.
            For Each eachMirror As Mirror In refreshedMirrorList
                ' Only mirrors whose file still exists are reloaded. The rest never reach
                ' myMirrors and so drop out of the settings list when it is reassigned below.
                If File.Exists(eachMirror.FileName) Then
                    ' The old list entry is used only for its FileName. The loaded object is wired
                    ' to this form, its reflections are pointed back at it, and its
                    ' reflected-dates list starts empty before ReinitalizeMirrorSettings runs.
                    Dim eachMirrorLoaded As Mirror = mirFileMan.LoadMirror(eachMirror.FileName)
                    eachMirrorLoaded.frm = Me
                    eachMirrorLoaded.datesReflectedList = New ArrayList
                    For Each eachRef As MirrorReflection In eachMirrorLoaded.Reflections.Values
                        eachRef.myMirror = eachMirrorLoaded
                        eachRef.frm = Me
                    Next
                    'GENERATE RUN TIMES OBJECTS 
                    ReinitalizeMirrorSettings(eachMirrorLoaded)
                    myMirrors.Add(eachMirrorLoaded)
                End If
            Next
            'REASSIGN NEW REFRESHED MIRROR LIST.
            programSettings.IncludedMirrorList = myMirrors
            'ADD MIRRORS TO TREE NODES.
            For Each eachMirror As Mirror In myMirrors
                ' A mirror whose ProfileName matches no profile node stays in the list but gets no
                ' tree node, and its myTreeNode is not set by this pass.
                For Each eachTopNode As TreeNode In trvMyMirrors.Nodes
                    If eachTopNode.Text = eachMirror.ProfileName Then
                        Dim myTopMirNode As New TreeNode(eachMirror.Name)
                        myTopMirNode.ImageIndex = 1
                        myTopMirNode.SelectedImageIndex = 1
                        myTopMirNode.Tag = eachMirror
                        ' PopulateMirrorView walks myTreeNode.Nodes and ShowMirrorSettings renames
                        ' through myTreeNode. Both depend on this link being set before they run.
                        eachMirror.myTreeNode = myTopMirNode
                        'SUB REFLECTION NODES
                        For Each eachMirrorReflec As MirrorReflection In eachMirror.Reflections.Values
                            Dim myMirrorReflecNode As New TreeNode(eachMirrorReflec.Name)
                            myMirrorReflecNode.Tag = eachMirrorReflec
                            ' The icon shows whether the reflection copied everything. For
                            ' example, ItemsNotCopied.Count = 0 gives image 2, while a count of 3
                            ' gives image 3.
                            If eachMirrorReflec.ItemsNotCopied.Count = 0 Then
                                myMirrorReflecNode.ImageIndex = 2
                                myMirrorReflecNode.SelectedImageIndex = 2
                            Else
                                myMirrorReflecNode.ImageIndex = 3
                                myMirrorReflecNode.SelectedImageIndex = 3
                            End If
                            eachMirrorReflec.myMirror = eachMirror
                            eachMirrorReflec.myTreeNode = myMirrorReflecNode
                            eachMirror.myTreeNode.Nodes.Add(myMirrorReflecNode)
                        Next
                        eachTopNode.Nodes.Add(myTopMirNode)
                        ' The loop stops at the first profile node with a matching name, so a
                        ' mirror is added under at most one profile node.
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            ' If an error occurs before the reassignment above, the tree may be partly filled and
            ' the settings list is left as it was.
            gofer.HandleError(ex.ToString)
        Finally
            trvMyMirrors.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same tree as PopulateMirrorExplorer but from the in-memory IncludedMirrorList. It
    ''' does not reload files, prune missing ones or reset the run-time settings, and it refreshes
    ''' the mirror info panel at the end.
    ''' </summary>
    Private Sub UpdateMirrorExplorer()
        Try
            trvMyMirrors.BeginUpdate()
            trvMyMirrors.Nodes.Clear()
            trvMyMirrors.ContextMenu = New ContextMenu
            AddHandler trvMyMirrors.ContextMenu.Popup, AddressOf conMenuTreeView_Popup
            lstMirrorInfo.ContextMenu = New ContextMenu
            AddHandler lstMirrorInfo.ContextMenu.Popup, AddressOf conMenuLstMirrorInfo_Popup

            lstMirrorInfoReflecs.ContextMenu = New ContextMenu
            AddHandler lstMirrorInfoReflecs.ContextMenu.Popup, AddressOf conMenuLstMirrorInfoReflects_Popup

            For Each myProfName As String In programSettings.ProfilesNameList
                Dim myMirrorProfNode As New TreeNode(myProfName)
                myMirrorProfNode.ImageIndex = 0
                myMirrorProfNode.SelectedImageIndex = 0
                trvMyMirrors.Nodes.Add(myMirrorProfNode)
            Next

            'ADD MIRRORS TO TREE NODES.
            For Each eachMirror As Mirror In programSettings.IncludedMirrorList
                For Each eachTopNode As TreeNode In trvMyMirrors.Nodes
                    If eachTopNode.Text = eachMirror.ProfileName Then
                        Dim myTopMirNode As New TreeNode(eachMirror.Name)
                        myTopMirNode.ImageIndex = 1
                        myTopMirNode.SelectedImageIndex = 1
                        myTopMirNode.Tag = eachMirror
                        eachMirror.myTreeNode = myTopMirNode
                        'SUB REFLECTION NODES
                        For Each eachMirrorReflec As MirrorReflection In eachMirror.Reflections.Values
                            Dim myMirrorReflecNode As New TreeNode(eachMirrorReflec.Name)
                            myMirrorReflecNode.Tag = eachMirrorReflec
                            If eachMirrorReflec.ItemsNotCopied.Count = 0 Then
                                myMirrorReflecNode.ImageIndex = 2
                                myMirrorReflecNode.SelectedImageIndex = 2
                            Else
                                myMirrorReflecNode.ImageIndex = 3
                                myMirrorReflecNode.SelectedImageIndex = 3
                            End If
                            eachMirrorReflec.myMirror = eachMirror
                            eachMirrorReflec.myTreeNode = myMirrorReflecNode
                            eachMirror.myTreeNode.Nodes.Add(myMirrorReflecNode)
                        Next
                        eachTopNode.Nodes.Add(myTopMirNode)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            trvMyMirrors.EndUpdate()
            ' The info panel refresh sits in Finally, so mirrorToEdit's details are redrawn even
            ' when building the tree failed.
            UpdateMirrorInfoPanel()
        End Try
    End Sub

    ''' <summary>
    ''' Fills lstMirrorInfo with one row per mirror under the given profile node, with columns for
    ''' name, backup mode, last reflection date and status. Each row's Tag holds the tree node, not
    ''' the Mirror.
    ''' </summary>
    Private Sub PopulateProfileView(ByRef selectedNode As TreeNode)
        Try
            If Not selectedNode Is Nothing Then
                Dim nextNode As TreeNode
                Dim lstTask As ListViewItem
                Dim currentMirrorInNode As Mirror
                lstMirrorInfo.Items.Clear()
                For Each nextNode In selectedNode.Nodes
                    'Check if the node contains a mirror. If it's not then skip the node
                    If nextNode.Tag.GetType Is GetType(Mirror) Then
                        currentMirrorInNode = CType(nextNode.Tag, Mirror)
                        lstTask = New ListViewItem(currentMirrorInNode.Name)
                        ' The mode column reads "Manual" for ManuallyBackup. For AutoBackup it
                        ' reads "Automatic : Enabled" or "Automatic : Disabled", depending on
                        ' AutoBackupEnable.
                        If (currentMirrorInNode.BackupMethod = BackupMethods.ManuallyBackup) Then
                            lstTask.SubItems.Add("Manual")
                        ElseIf (currentMirrorInNode.BackupMethod = BackupMethods.AutoBackup) Then
                            If currentMirrorInNode.AutoBackupEnable Then
                                lstTask.SubItems.Add("Automatic : Enabled")
                            Else
                                lstTask.SubItems.Add("Automatic : Disabled")
                            End If
                        End If
                        ' Comparing with Nothing tests for the default value of the date's type. A
                        ' mirror that has never been reflected shows "Not available" instead of a
                        ' default date.
                        If currentMirrorInNode.LastReflectionDate = Nothing Then
                            lstTask.SubItems.Add("Not available")
                        Else
                            lstTask.SubItems.Add(currentMirrorInNode.LastReflectionDate)
                        End If
                        lstTask.SubItems.Add(currentMirrorInNode.myStatusInfo)
                        lstTask.Tag = nextNode
                        lstMirrorInfo.Items.Add(lstTask)
                    End If
                Next

                lblTopHeader.Text = "Profile: " & selectedNode.Text
                StatusBarPanelTips.Text = ""
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks the mirror up in IncludedMirrorList by the pair ProfileName and Name rather than using
    ''' the passed object. A caller holding a different instance with the same identity still gets
    ''' the listed one, and the first match wins.
    ''' </summary>
    Public Sub PopulateMirrorView(ByRef theMir As Mirror)
        Try
            If Not theMir Is Nothing Then
                Dim selectedMirror As Mirror = Nothing

                For Each eachMir As Mirror In programSettings.IncludedMirrorList
                    If (eachMir.ProfileName = theMir.ProfileName And eachMir.Name = theMir.Name) Then
                        selectedMirror = eachMir
                        Exit For
                    End If
                Next

                If Not selectedMirror Is Nothing Then
                    ' Rows are built only when the listed mirror already has a tree node.
                    ' Otherwise the reflection list is not cleared and nothing else changes.
                    If Not selectedMirror.myTreeNode Is Nothing Then
                        Dim nextNode As TreeNode
                        Dim lstTask As ListViewItem
                        Dim currentMirrorReflection As MirrorReflection

                        lstMirrorInfoReflecs.Items.Clear()
                        ' Reflections are read from the mirror's child tree nodes, so list order
                        ' follows tree order. Children with no Tag, or a Tag of another type, are
                        ' skipped.
                        For Each nextNode In selectedMirror.myTreeNode.Nodes
                            If Not nextNode.Tag Is Nothing Then
                                If nextNode.Tag.GetType Is GetType(MirrorReflection) Then
                                    currentMirrorReflection = CType(nextNode.Tag, MirrorReflection)
                                    lstTask = New ListViewItem(currentMirrorReflection.Name)
                                    lstTask.SubItems.Add(currentMirrorReflection.BackupLocation)
                                    lstTask.SubItems.Add(currentMirrorReflection.BackupDate.ToString)
                                    lstTask.Tag = nextNode
                                    lstMirrorInfoReflecs.Items.Add(lstTask)
                                End If
                            End If
                        Next
                        ' The info panel is filled from mirrorToEdit, not selectedMirror, so it
                        ' only matches this view when mirrorToEdit was set to the same mirror
                        ' first. The header is then set again from selectedMirror.
                        UpdateMirrorInfoPanel()
                        selectedMirror.DisplayGUIElements()
                        lblTopHeader.Text = "Mirror: " & selectedMirror.Name
                        StatusBarPanelTips.Text = ""
                    End If
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the details of mirrorToEdit. When mirrorToEdit is Nothing the labels keep whatever
    ''' they showed before.
    ''' </summary>
    Private Sub UpdateMirrorInfoPanel()
        Try
            If Not mirrorToEdit Is Nothing Then
                lblTopHeader.Text = "Mirror: " & mirrorToEdit.Name
                lblSelMirName.Text = mirrorToEdit.Name
                lblSelMirLastReflcDate.Text = mirrorToEdit.LastReflectionDate.ToString
                lblSelMirReflecCount.Text = mirrorToEdit.Reflections.Count.ToString
                txtSelMirDesc.Text = mirrorToEdit.Description
                lblSelMirStatus.Text = mirrorToEdit.myStatusInfo
                ' The mirror's size is the sum of every reflection's Size. For example,
                ' reflections of 1000 and 536 give 1536, which is passed to the formatter as a
                ' Long via CLng.
                Dim mirrorSize As Double = 0
                For Each eachReflec As MirrorReflection In mirrorToEdit.Reflections.Values
                    mirrorSize += eachReflec.Size
                Next
                Dim mirSizeMeasureStr As String = ""
                Dim mirSizeMeasureStrFinal As String
                Try
                    ' GetCorrectMeasurement returns a scaled number, and the unit text is read
                    ' back from mirSizeMeasureStr. If the call throws, the raw total is shown
                    ' instead, e.g. "1536 Bytes".
                    Dim mirSize As Long = gofer.GetCorrectMeasurement(CLng(mirrorSize), mirSizeMeasureStr)
                    mirSizeMeasureStrFinal = mirSize.ToString & " " & mirSizeMeasureStr
                    lblSelMirReflecsSize.Text = mirSizeMeasureStrFinal
                Catch ex1 As Exception
                    lblSelMirReflecsSize.Text = mirrorSize.ToString & " Bytes"
                End Try
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the reflection explorer and adds one root node per drive of the reflection held in
    ''' the node's Tag. Each drive node gets a single "*" child so the tree draws an expand sign
    ''' before any contents are loaded.
    ''' </summary>
    Private Sub PopulateReflectionView(ByRef selectedNode As TreeNode)
        Try
            If Not selectedNode Is Nothing Then
                trvReflecExpl.Nodes.Clear()
                lstReflecExpl.Items.Clear()
                ' Only the list view is put in update mode. Finally ends it and repaints the
                ' explorer panel whether or not an error occurred.
                lstReflecExpl.BeginUpdate()
                trvReflecExpl.ContextMenu = New ContextMenu
                AddHandler trvReflecExpl.ContextMenu.Popup, AddressOf conMenuReflectionsTreeView_Popup
                lstReflecExpl.ContextMenu = New ContextMenu
                AddHandler lstReflecExpl.ContextMenu.Popup, AddressOf conMenuReflectionsListView_Popup
                If Not selectedNode.Tag Is Nothing Then
                    ' CType requires the Tag to be a MirrorReflection. A node carrying a Mirror or
                    ' a string would throw here, and the error goes to the handler below.
                    Dim selReflec As MirrorReflection = CType(selectedNode.Tag, MirrorReflection)
                    If Not selReflec Is Nothing Then
                        Dim theReflecDrives As ArrayList = selReflec.GetAllDrives
                        If Not theReflecDrives Is Nothing Then
                            For Each eachDrive As String In theReflecDrives
                                Dim eachDriveNode As New TreeNode(eachDrive)
                                ' The drive's icon index is looked up in Drives with a backslash
                                ' appended, so its keys carry one more trailing backslash than the
                                ' strings GetAllDrives returns. For example, "C:" is looked up as
                                ' "C:\".
                                eachDriveNode.ImageIndex = selReflec.Drives(eachDrive & "\")
                                eachDriveNode.SelectedImageIndex = eachDriveNode.ImageIndex
                                ' The Tag keeps the drive string as GetAllDrives returned it,
                                ' without the added backslash.
                                eachDriveNode.Tag = eachDrive
                                eachDriveNode.Nodes.Add("*")
                                trvReflecExpl.Nodes.Add(eachDriveNode)
                            Next
                        End If
                    End If
                End If
                ' The info panel reads currentSelectedReflection rather than the node passed in,
                ' so that field has to point at the same reflection for the panel to agree.
                UpdateReflectionInfoPanel()
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            lstReflecExpl.EndUpdate()
            pnlMirrorInfoReflectionExplorer.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the reflection labels and status tip from currentSelectedReflection. When that field
    ''' is Nothing, nothing on the panel changes.
    ''' </summary>
    Private Sub UpdateReflectionInfoPanel()
        Try
            If Not currentSelectedReflection Is Nothing Then
                Dim size As String
                lblTopHeader.Text = "Reflection: " & currentSelectedReflection.Name
                StatusBarPanelTips.Text = "Drag and drop files/folders from the reflection to Mirror 2005's 'My Computer Explorer'"
                lblSelReflecName.Text = currentSelectedReflection.Name
                lblSelReflecDate.Text = currentSelectedReflection.BackupDate.ToString
                txtSelReflecLocation.Text = currentSelectedReflection.BackupLocation
                lblSelReflecNrItems.Text = currentSelectedReflection.NumberOfFilesCopied.ToString
                Dim sizeMeasureStr As String = ""
                Try
                    ' Size is formatted the same way as in the mirror panel. The fallback shows
                    ' the raw Size followed by " Bytes".
                    Dim reflecSize As Long = gofer.GetCorrectMeasurement(CLng(currentSelectedReflection.Size), sizeMeasureStr)
                    size = reflecSize.ToString & " " & sizeMeasureStr
                    lblSelReflecSize.Text = size
                Catch ex1 As Exception
                    lblSelReflecSize.Text = currentSelectedReflection.Size.ToString & " Bytes"
                End Try

                'CHECK WHETHER THE PROGRAM COULD REFLECT ITEMS OR NOT.
                If currentSelectedReflection.ItemsNotCopied.Count > 0 Then
                    lnkSelReflecListOfItemsNotReflected.Visible = True
                Else
                    lnkSelReflecListOfItemsNotReflected.Visible = False
                End If

            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the local file explorer, keeping the panel, splitter, toolbar toggle and both
    ''' controls in step. Showing repopulates the explorer before making it visible, and the wait
    ''' cursor is reset in Finally even when an error occurs.
    ''' </summary>
    Private Sub ShowMyComputerExplorer(ByVal vis As Boolean)
        Try
            Me.Cursor = Cursors.WaitCursor
            If vis Then
                PopulateMyComputerExplorer()
                PanelMyComputer.Visible = True
                SplitterMain.Enabled = True
                mainToolBar.tlbToggleMyComputerExplorer.Pushed = True
                trvMyComputer.Enabled = True
                lstMyComputer.Enabled = True
            Else
                trvMyComputer.Enabled = False
                lstMyComputer.Enabled = False
                PanelMyComputer.Visible = False
                SplitterMain.Enabled = False
                mainToolBar.tlbToggleMyComputerExplorer.Pushed = False
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The profile, mirror and reflection panels share one area, and BringToFront picks the one on
    ''' top. The mirror bar header is visible only in the mirror view.
    ''' </summary>
    Private Sub ShowProfileView()
        Try
            pnlMirrorInfoProfile.BringToFront()
            pnlMirrorBar.Visible = False
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ShowMirrorView()
        Try
            pnlMirrorInfoReflec.BringToFront()
            'show header
            pnlMirrorBar.Visible = True
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ShowReflectionView()
        Try
            pnlMirrorInfoReflectionExplorer.BringToFront()
            pnlMirrorBar.Visible = False
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the settings dialog on the mirrorToEdit object itself, along with its profile name and
    ''' the full mirror list. On OK the mirror is saved, its tree node is renamed, the panel is
    ''' refreshed and the run-time settings are rebuilt, in that order.
    ''' </summary>
    Private Sub ShowMirrorSettings(Optional ByVal showTab As Integer = 0)
        Try
            If mirrorToEdit Is Nothing Then
                MessageBox.Show("Select a mirror first.", "No Mirror Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            Dim myMirrorSettings As New frmMirrorSettings
            myMirrorSettings.Text = "Mirror Settings - " & mirrorToEdit.Name
            myMirrorSettings.mirrorToEdit = mirrorToEdit
            myMirrorSettings.showHelpLinks = programSettings.ShowHelpLinks
            myMirrorSettings.showTab = showTab
            myMirrorSettings.mirrorProfileName = mirrorToEdit.ProfileName
            myMirrorSettings.includedMirrorList = programSettings.IncludedMirrorList

            If myMirrorSettings.ShowDialog = Windows.Forms.DialogResult.OK Then
                mirFileMan.SaveMirror(mirrorToEdit)
                ' This step needs myTreeNode to have been set by a tree build; a mirror that was
                ' never placed in the tree has no node to rename.
                mirrorToEdit.myTreeNode.Text = mirrorToEdit.Name
                UpdateMirrorInfoPanel()
                ReinitalizeMirrorSettings(mirrorToEdit)
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Selects and expands the first node under each profile whose Mirror has the same Name. The
    ''' match ignores ProfileName, and every child of a profile node is cast to Mirror.
    ''' </summary>
    Private Sub SelectMirrorInTree(ByRef mir As Mirror)
        Try
            If Not mir Is Nothing Then
                For Each eachTop As TreeNode In trvMyMirrors.Nodes
                    For Each eachNode As TreeNode In eachTop.Nodes
                        If CType(eachNode.Tag, Mirror).Name = mir.Name Then
                            trvMyMirrors.SelectedNode = eachNode
                            eachNode.Expand()
                            Exit For
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Finds mirror nodes by Name, as SelectMirrorInTree does, then resets the node's Text and
    ''' points its Tag at the given object. Later reads of that node then see mir.
    ''' </summary>
    Private Sub UpdateMirrorNodeInTree(ByRef mir As Mirror)
        Try
            For Each eachTop As TreeNode In trvMyMirrors.Nodes
                For Each eachNode As TreeNode In eachTop.Nodes
                    If CType(eachNode.Tag, Mirror).Name = mir.Name Then
                        eachNode.Text = mir.Name
                        eachNode.Tag = mir
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "Events And EventHandlers"

    ''' <summary>
    ''' Validates a profile rename. A Label of Nothing means no new text was entered and is ignored.
    ''' A rejected name cancels the edit, keeps the old text and reopens editing; an accepted one
    ''' ends editing, turns label editing off and calls RenameProfile.
    ''' </summary>
    Private Sub trvMyMirrors_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trvMyMirrors.AfterLabelEdit
        Try
            If Not e Is Nothing Then
                If Not e.Label Is Nothing Then
                    If e.Label.Length > 0 Then
                        ' The character codes are the nine characters listed in the message below.
                        ' IndexOfAny returns -1 only when the label contains none of them.
                        If e.Label.IndexOfAny(New Char() {Chr(92), Chr(47), Chr(58), Chr(42), Chr(63), Chr(34), Chr(60), Chr(62), Chr(124)}) = -1 Then
                            ' A name that already appears in ProfilesNameList is refused, so no
                            ' two profiles share a name. That uniqueness matters because mirrors
                            ' are placed under profiles by name.
                            If programSettings.ProfilesNameList.Contains(e.Label) Then
                                e.CancelEdit = True
                                MessageBox.Show("There exists a profile called '" & e.Label & "'. Please choose another name.", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                e.Node.BeginEdit()
                            Else
                                e.Node.EndEdit(False)
                                trvMyMirrors.LabelEdit = False
                                ' RenameProfile receives the node's current Text first and the
                                ' edited label second.
                                RenameProfile(e.Node.Text, e.Label)
                            End If
                        Else
                            e.CancelEdit = True
                            MessageBox.Show("The profile name may not contain any of the following characters." & vbCrLf & "\ / : * ? "" < > |", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            e.Node.BeginEdit()

                        End If
                    Else
                        e.CancelEdit = True
                        MessageBox.Show("The profile name may not be blank.", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Node.BeginEdit()
                    End If
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' When MinimizeToTray is on and the window is minimized, this remembers the My Computer
    ''' selection in lastSelectedMyComputerNode. It then empties and hides both explorers and
    ''' removes the window from the taskbar. Any other resize, or the setting being off, puts it
    ''' back in the taskbar.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            If Not programSettings Is Nothing Then
                If programSettings.MinimizeToTray Then
                    If Me.WindowState = FormWindowState.Minimized Then
                        lastSelectedMyComputerNode = trvMyComputer.SelectedNode
                        trvMyComputer.Nodes.Clear()
                        lstMyComputer.Items.Clear()
                        ShowMyComputerExplorer(False)

                        trvReflecExpl.Nodes.Clear()
                        lstReflecExpl.Items.Clear()
                        Me.ShowInTaskbar = False
                    Else
                        Me.ShowInTaskbar = True
                    End If
                Else
                    Me.ShowInTaskbar = True
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the shared settings object to the options dialog. On OK the settings are written to
    ''' file first and only then applied to the program.
    ''' </summary>
    Private Sub ShowProgramOptions()
        Try
            Dim frmProgOpt As New frmProgramSettings
            frmProgOpt.programSettings = programSettings
            If frmProgOpt.ShowDialog = Windows.Forms.DialogResult.OK Then
                SaveProgramSettingsToFile()
                UpdateProgramWithProgramSettings()
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

End Class
