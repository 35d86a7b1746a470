' Runs the main window's start-up, tray icon, menu and toolbar handlers, and its shutdown saving.
' Load checks trial activation first, then builds the paths, the tray menu and the views from the
' settings file. Tree and list selection handlers keep the shared fields mirrorToEdit and
' currentSelectedReflection up to date, and the menu, toolbar and tray commands then act on those
' fields. Closing reads quitWithPrompt and systemShutdown, which WndProc sets, to decide whether
' to ask before closing and whether to save every included mirror and the settings. Nearly every
' handler passes any exception text to gofer.HandleError instead of letting it escape.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ' ////////////////////////////////////////////////////////////////////////////////////
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        ' Any exception in the start-up sequence below, including one from the dialogs, stops the
        ' rest of the setup and is passed to gofer.HandleError.
        Try
            ' Check activation
            If Not CheckActivation() Then
                ' The use count is read once here and reused for whichever dialog is shown, so
                ' both dialogs see the same value.
                Dim numberOfTimesUsed As Int32 = GetNumberOfTimesUsed()

                ' When the trial has expired there is no welcome dialog and the count is not
                ' incremented; the activation dialog is the only way to keep the program open.
                If CheckTrialExpire() Then
                    ' Trial has expired, user MUST activate product now
                    Dim activateDlg As New frmActivateProduct
                    ' The activation dialog receives the count only for display or decision on its
                    ' side; this method does not read it back.
                    activateDlg.numberOfTimesUsed = numberOfTimesUsed
                    activateDlg.ShowDialog()

                    ' mirrorActivated is read after ShowDialog returns, so it reflects the outcome
                    ' of the modal dialog.
                    If Not activateDlg.mirrorActivated Then
                        ' Trial needs to be activated
                        ' Exit program
                        quitWithPrompt = False
                        ' Mono sets the menu on the form's window after Load, which is gone once closed
                        Menu = Nothing
                        ' quitWithPrompt was cleared above, so Closing neither asks for
                        ' confirmation nor saves mirrors or settings.
                        Close()
                    End If
                Else
                    ' The trial is still running: the welcome dialog is shown, then the stored
                    ' count is raised by one, so a count of 4 is saved as 5 on this start.
                    Dim trialDlg As New frmTrialWelcome
                    trialDlg.numberOfTimesUsed = numberOfTimesUsed
                    trialDlg.ShowDialog()

                    ' The count is stored only after the welcome dialog closes, so each start that
                    ' reaches this point adds exactly one use.
                    SetNumberOfTimesUsed(numberOfTimesUsed + 1)
                End If
            End If

            ' Make buttons look like winxp buttons if on WinXP
            Try
                ' Only runs on Windows version 5.1 or later, and only when a .manifest file sits
                ' beside the executable. Any failure here is swallowed so the form still loads
                ' with default button drawing.
                If Environment.OSVersion.Version >= New Version(5, 1) And _
                    System.IO.File.Exists(System.Windows.Forms.Application.ExecutablePath & ".manifest") = True Then

                    ' Only the form's top-level controls are walked here;
                    ' RecursivelyFormatForWinXP covers each child's own children.
                    Dim index As Int32

                    ' The loop runs from 0 to Count - 1, so a form with no controls skips it.
                    For index = 0 To Controls.Count - 1
                        ' The match is on the immediate base type, so only classes derived
                        ' directly from ButtonBase (such as Button or CheckBox) get system
                        ' drawing.
                        If Controls.Item(index).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase) Then
                            DirectCast(Controls.Item(index), System.Windows.Forms.ButtonBase).FlatStyle = System.Windows.Forms.FlatStyle.System
                        End If

                        ' Called for every top-level control, not only buttons, so buttons nested
                        ' in panels or group boxes are styled as well.
                        RecursivelyFormatForWinXP(Controls.Item(index))
                    Next
                End If
            Catch testException As Exception
            End Try

            ' Set up form elements
            Me.Text = mirrorAppName

            ' Find animation location
            animLocation = Application.StartupPath
            ' Adds the separator only when missing, so "<startup>\" and "<startup>" both give
            ' "<startup>\Images\light\".
            If Not animLocation.EndsWith("\") Then
                animLocation &= "\"
            End If
            animLocation &= "Images\light\"

            ' Both labels start empty until a view or a tip fills them.
            lblTopHeader.Text = ""
            StatusBarPanelTips.Text = ""

            ' This first tray menu is built before the settings file is read below, so its
            ' shortcut list may be empty; a right-click on the icon rebuilds it from the loaded
            ' settings.
            NotifyIconMain.ContextMenu = CreateTaskBarContextMenu()

            ' Read program settings file
            programSettingsFilename = Application.StartupPath & "\Data\settings.dat"
            ' Settings are loaded before they are applied and before the explorer is populated,
            ' which is the order the next three calls follow.
            LoadProgramSettingsFromFile()

            ' Get included mirrors, set options from file, etc
            UpdateProgramWithProgramSettings()

            ' Explore for mirror files
            PopulateMirrorExplorer()

            ' Hide the My Computer Explorer
            ShowMyComputerExplorer(False)

            ' The toolbar handler is attached by hand because it has no Handles clause;
            ' tbMain_ButtonClick dispatches on each button's Tag string.
            AddHandler mainToolBar.tbrButtonsToolbar.ButtonClick, AddressOf tbMain_ButtonClick

        Catch exc As Exception
            ' Any start-up exception is passed to gofer.HandleError and the form still opens with
            ' whatever setup was completed.
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ' ////////////////////////////////////////////////////////////////////////////////////
    Private Sub RecursivelyFormatForWinXP(ByVal control As System.Windows.Forms.Control)
        ' Any exception stops the walk for this subtree and is swallowed, so start-up continues
        ' with default drawing.
        Try
            Dim index As Int32

            ' A control with no children does nothing, which ends the recursion.
            For index = 0 To control.Controls.Count - 1
                ' The same immediate-base-type test as in Load decides which children get system
                ' drawing.
                If control.Controls.Item(index).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase) Then
                    DirectCast(control.Controls.Item(index), System.Windows.Forms.ButtonBase).FlatStyle = System.Windows.Forms.FlatStyle.System
                End If

                ' The check is on the parent's count, which is always above zero inside this loop,
                ' so every child is recursed into and the child's own loop stops the recursion
                ' when it has none.
                If control.Controls.Count > 0 Then
                    RecursivelyFormatForWinXP(control.Controls.Item(index))
                End If
            Next
        Catch testException As Exception
        End Try
    End Sub

    ' ////////////////////////////////////////////////////////////////////////////////////
    Private Sub NotifyIconMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles NotifyIconMain.MouseDown

        ' Only a right button press rebuilds the menu; left clicks leave it as it is.
        Try
            ' Tray icon popup menu
            If e.Button = MouseButtons.Right Then
                ' The old menu is kept until the new one is assigned, so the icon is never left
                ' pointing at a disposed menu.
                Dim oldMenu As ContextMenu = NotifyIconMain.ContextMenu
                ' Rebuilding on each right-click makes the shortcut list follow the current
                ' ShortcutMirrors and IncludedMirrorList before the menu pops up.
                NotifyIconMain.ContextMenu = CreateTaskBarContextMenu()
                ' If CreateTaskBarContextMenu failed it returned Nothing, so the icon then has no
                ' menu, and the old one is still disposed.
                If Not oldMenu Is Nothing Then oldMenu.Dispose()
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ' ////////////////////////////////////////////////////////////////////////////////////
    Private Function CreateTaskBarContextMenu() As ContextMenu
        ' The menu is four items: a "Reflect Now!" entry with a submenu, "Show Mirror", a
        ' separator ("-") and "Quit"; an exception returns Nothing after it is reported.
        Try
            Dim trayMenu As New ContextMenu
            ' The first item has no click handler of its own; it only opens the submenu of
            ' shortcuts built below.
            trayMenu.MenuItems.Add("Reflect Now!")
            trayMenu.MenuItems.Add("Show Mirror", AddressOf TaskBarContextShowMirror)
            trayMenu.MenuItems.Add("-")
            trayMenu.MenuItems.Add("Quit", AddressOf TaskBarContextMenuExit)

            ' Item 0 is "Reflect Now!", added first above, so the shortcut submenu hangs from it.
            With trayMenu.MenuItems.Item(0)
                ' The header is disabled so it cannot be clicked, and DefaultItem shows it in bold
                ' above the separator.
                Dim header As New MenuItem("Shortcuts")
                header.Enabled = False
                header.DefaultItem = True

                .MenuItems.Add(header)
                .MenuItems.Add("-")

                ' Shortcuts are listed in ShortcutMirrors order; each one is matched to an
                ' included mirror by FileName, and a shortcut whose file is not included gets no
                ' entry.
                For Each sm As Mirror In programSettings.ShortcutMirrors
                    For Each m As Mirror In programSettings.IncludedMirrorList
                        If m.FileName = sm.FileName Then
                            ' The text "Profile / Name" is parsed again by
                            ' TaskBarContextReflectNow, so the " / " separator format must stay
                            ' the same in both places.
                            Dim mi As New MenuItem( _
                                m.ProfileName & " / " & m.Name, _
                                AddressOf TaskBarContextReflectNow)
                            .MenuItems.Add(mi)
                            ' Stops at the first included mirror with that file name, so one
                            ' shortcut gives at most one entry; a shortcut listed twice still
                            ' gives two.
                            Exit For
                        End If
                    Next
                Next
            End With

            Return trayMenu
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Function

    ' ////////////////////////////////////////////////////////////////////////////////////
    Private Sub TaskBarContextReflectNow(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Only MenuItem senders are handled; other senders are ignored without an error.
            If Not sender Is Nothing AndAlso sender.GetType Is GetType(MenuItem) Then
                Dim mi As MenuItem = DirectCast(sender, MenuItem)
                Dim mirrorInfo As String = mi.Text

                ' The text is split on every "/", so a profile or mirror name that contains "/"
                ' gives more than two parts and nothing is reflected.
                Dim parts() As String = mirrorInfo.Split(New Char() {"/"c})
                If parts.Length = 2 Then
                    Dim profileName As String = parts(0)
                    Dim mirrorName As String = parts(1)
                    ' Only the spaces next to the separator are trimmed: "Home / Docs" gives "Home
                    ' " and " Docs", which become "Home" and "Docs".
                    profileName = profileName.TrimEnd(New Char() {" "c})
                    mirrorName = mirrorName.TrimStart(New Char() {" "c})

                    ' The first included mirror whose profile and name both match is reflected; if
                    ' none matches, nothing happens.
                    For Each m As Mirror In programSettings.IncludedMirrorList
                        If m.ProfileName = profileName And m.Name = mirrorName Then
                            CreateNewReflection(m)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ' ////////////////////////////////////////////////////////////////////////////////////
    Private Sub TaskBarContextShowMirror(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Restores the window from minimized before the mirror is shown again.
            WindowState = FormWindowState.Normal
            ' Clearing the selection first makes the next assignment a real change, so selection
            ' events fire even if that node was already selected.
            trvMyComputer.SelectedNode = Nothing
            trvMyComputer.SelectedNode = lastSelectedMyComputerNode
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ' ////////////////////////////////////////////////////////////////////////////////////
    Private Sub TaskBarContextMenuExit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Close goes through frmMain_Closing, so the tray Quit asks for confirmation the same
            ' way as File > Exit.
            Close()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ' ////////////////////////////////////////////////////////////////////////////////////
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            ' &H11 is WM_QUERYENDSESSION, which the system sends before logoff or shutdown.
            Const WM_QUERYENDSESSION As UInt32 = &H11   ' shutdown
            ' Once set, systemShutdown makes Closing save everything without asking, so a shutdown
            ' is never held up by a message box.
            If m.Msg = WM_QUERYENDSESSION Then
                systemShutdown = True
            End If

            ' Every message is still passed to the base WndProc; any exception from it or from the
            ' check above is swallowed.
            MyBase.WndProc(m)
        Catch exc As Exception
        End Try
    End Sub

    ' Menu items //////////////////////////////////////////////////////////////////////
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuFileExit.Click
        Try
            Close()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Saving happens only on a confirmed quit or on a system shutdown; with quitWithPrompt False
    ''' and no shutdown the form closes without saving.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles Me.Closing

        Try
            ' Save settings
            If Not systemShutdown Then
                ' quitWithPrompt is cleared only when activation fails in Load, so normal exits
                ' always ask first.
                If quitWithPrompt Then
                    If MessageBox.Show( _
                        "Are you sure?", _
                        "Quit Mirror 2005 SE", _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question) = DialogResult.Yes Then

                        ' Save reflection index file
                        HideInfoPopupNow()

                        ' Every included mirror is written back through mirFileMan before the
                        ' program settings are saved.
                        For Each m As Mirror In programSettings.IncludedMirrorList
                            mirFileMan.SaveMirror(m)
                        Next

                        SaveProgramSettingsToFile()
                        ' The tray icon is disposed only on the save paths, so it does not stay
                        ' behind in the notification area after the program ends.
                        NotifyIconMain.Dispose()
                    Else
                        ' Answering No cancels the close and the form stays open with nothing
                        ' saved.
                        e.Cancel = True
                    End If
                End If
            Else
                ' Save reflection index file
                HideInfoPopupNow()

                ' On system shutdown the same save steps run as on a confirmed quit, but without
                ' the prompt.
                For Each m As Mirror In programSettings.IncludedMirrorList
                    mirFileMan.SaveMirror(m)
                Next

                SaveProgramSettingsToFile()
                NotifyIconMain.Dispose()
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuFileNewMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuFileNewMirror.Click

        Try
            CreateNewMirrorDelegate()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuFileLoadMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuFileLoadMirror.Click

        Try
            LoadMirrorDelegate()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuFileSaveMirrorAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuFileSaveMirrorAs.Click

        Try
            ' Needs a mirror selected through the tree or the list; otherwise only an information
            ' message is shown.
            If Not mirrorToEdit Is Nothing Then
                ' Save mirror as...
                Dim saveDlg As New SaveFileDialog
                ' The dialog opens in the folder of the mirror's current file.
                saveDlg.InitialDirectory = IO.Path.GetDirectoryName(mirrorToEdit.FileName)
                saveDlg.DefaultExt = ".mir"
                saveDlg.Filter = "Mirror files (*.mir)|*.mir"
                saveDlg.AddExtension = True

                If saveDlg.ShowDialog <> DialogResult.OK Then
                    Return
                End If

                ' Writes through mirFileMan from the mirror in memory, unlike Export, which copies
                ' the file already on disk.
                mirFileMan.SaveMirrorAs(mirrorToEdit, saveDlg.FileName)
            Else
                MessageBox.Show("Select a mirror save first.", "No Mirror Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Export copies the mirror's existing .mir file, so changes that were not yet saved to that
    ''' file are not included.
    ''' </summary>
    Private Sub mnuFileExportMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExportMirror.Click
        Try
            If Not mirrorToEdit Is Nothing Then
                Dim saveDlg As New SaveFileDialog
                saveDlg.InitialDirectory = IO.Path.GetDirectoryName(mirrorToEdit.FileName)
                saveDlg.DefaultExt = ".mir"
                saveDlg.Filter = "Mirror files (*.mir)|*.mir"
                saveDlg.AddExtension = True

                Try
                    If saveDlg.ShowDialog = DialogResult.OK Then
                        ' The third argument True overwrites an existing target file without
                        ' asking.
                        IO.File.Copy(mirrorToEdit.FileName, saveDlg.FileName, True)
                    End If
                Catch ioe As System.IO.IOException
                    gofer.HandleError(ioe.ToString)
                Catch noAccessExc As System.UnauthorizedAccessException
                    gofer.HandleError(noAccessExc.ToString)
                Catch ex As System.IO.PathTooLongException
                End Try
            Else
                MessageBox.Show("Select a mirror to export first.", "No Mirror Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A node's Tag decides the view: Nothing marks a profile node, a Mirror opens the mirror view,
    ''' and a MirrorReflection opens the reflection view; the type test is exact, so subclasses
    ''' match no branch.
    ''' </summary>
    Private Sub trvMyMirrors_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles trvMyMirrors.AfterSelect

        Try
            If Not e.Node Is Nothing Then
                Dim tn As TreeNode = e.Node
                ' mirrorToEdit is cleared first so it stays set only while a mirror node is
                ' selected; currentSelectedReflection is not cleared and keeps its last value.
                mirrorToEdit = Nothing

                If tn.Tag Is Nothing Then
                    ShowProfileView()
                    PopulateProfileView(tn)
                ElseIf tn.Tag.GetType Is GetType(Mirror) Then
                    ShowMirrorView()

                    ' mirrorToEdit is set before the mirror view is populated.
                    mirrorToEdit = tn.Tag
                    PopulateMirrorView(tn.Tag)
                ElseIf tn.Tag.GetType Is GetType(MirrorReflection) Then
                    ShowReflectionView()

                    ' The reflection is stored from the tag, but the whole node is passed to the
                    ' view so it can reach the node's tree context.
                    currentSelectedReflection = tn.Tag
                    PopulateReflectionView(tn)
                End If
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Right-click only: the node under the cursor becomes selected before any context menu acts on
    ''' it.
    ''' </summary>
    Private Sub trvMyMirrors_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles trvMyMirrors.MouseDown

        Try
            ' Select the node under the mouse on right click
            If e.Button = MouseButtons.Right Then
                Dim tn As TreeNode = trvMyMirrors.GetNodeAt(e.X, e.Y)

                If Not tn Is Nothing Then
                    ' Assigning the node that is already selected raises no AfterSelect, so the
                    ' tag is also read directly below to keep the fields current.
                    trvMyMirrors.SelectedNode = tn

                    ' Profile nodes (Tag Nothing) change neither field, so a right-click on a
                    ' profile keeps the previous mirror or reflection.
                    If Not tn.Tag Is Nothing Then
                        If tn.Tag.GetType Is GetType(Mirror) Then
                            mirrorToEdit = tn.Tag
                        ElseIf tn.Tag.GetType Is GetType(MirrorReflection) Then
                            currentSelectedReflection = tn.Tag
                        End If
                    End If
                End If
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each toolbar button is identified by its Tag string; a button whose tag matches no branch
    ''' does nothing.
    ''' </summary>
    Private Sub tbMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Try
            ' The toggle button's Pushed state is passed on, so the explorer follows the button's
            ' up or down position.
            If e.Button.Tag = "tlbToggleMyComputerExplorer" Then
                ShowMyComputerExplorer(e.Button.Pushed)
            ElseIf e.Button.Tag = "tlbMirrorSettings" Then
                ShowMirrorSettings(0)
            ElseIf e.Button.Tag = "tbbFileNewMirror" Then
                CreateNewMirrorDelegate()
            ElseIf e.Button.Tag = "tbbFileLoadMirror" Then
                LoadMirrorDelegate()
            ElseIf e.Button.Tag = "tbbFileSaveMirror" Then
                ' Save mirror here
                mnuFileSaveMirrorAs_Click(Nothing, Nothing)
            ElseIf e.Button.Tag = "tbbMirrorReflect" Then
                ' Reflect now
                ReflectSelectedMirrorNow()
            ElseIf e.Button.Tag = "tbbRestore" Then
                ' Restore files
                ContextMenuReflectionRestoreFull(Nothing, Nothing)
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub lstMirrorInfo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lstMirrorInfo.SelectedIndexChanged

        Try
            ' Only a single selection updates mirrorToEdit; selecting none or several items leaves
            ' it unchanged.
            If lstMirrorInfo.SelectedItems.Count = 1 Then
                Dim li As ListViewItem = lstMirrorInfo.SelectedItems(0)

                ' Each list item's Tag is expected to hold the tree node of its mirror, and that
                ' node's Tag holds the Mirror itself.
                If Not li Is Nothing AndAlso Not li.Tag Is Nothing AndAlso li.Tag.GetType Is GetType(TreeNode) Then
                    Dim tn As TreeNode = li.Tag

                    If Not tn Is Nothing AndAlso Not tn.Tag Is Nothing AndAlso tn.Tag.GetType Is GetType(Mirror) Then
                        mirrorToEdit = tn.Tag
                    End If
                End If
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub lstMirrorInfo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lstMirrorInfo.DoubleClick

        Try
            ' Change to mirror view
            If Not lstMirrorInfo.SelectedItems Is Nothing AndAlso lstMirrorInfo.SelectedItems.Count = 1 Then
                ' Unlike SelectedIndexChanged, the tags are used here without type checks; a
                ' mismatch raises an exception that goes to gofer.HandleError.
                Dim tn As TreeNode = lstMirrorInfo.SelectedItems(0).Tag
                ShowMirrorView()

                ' mirrorToEdit is set before SelectMirrorInTree so that it receives the chosen
                ' mirror.
                mirrorToEdit = tn.Tag
                SelectMirrorInTree(mirrorToEdit)
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuEditEditMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditEditMirror.Click

        Try
            ShowMirrorSettings(0)
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuEditRemoveMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditRemoveMirror.Click

        ' Delete this mirror
        Try
            ' Check that the user still wants to delete it
            If Not mirrorToEdit Is Nothing AndAlso MessageBox.Show( _
                "Are you sure?" & vbCrLf & "(Removing the mirror will not cause its file (.mir) to be deleted.)", _
                "Remove " & mirrorToEdit.Name & "?", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question) = DialogResult.Yes Then

                ' The And-Also test above means the dialog, which reads mirrorToEdit.Name, is
                ' shown only when a mirror is selected.
                RemoveMirror(mirrorToEdit)
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub lstMirrorInfoReflecs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lstMirrorInfoReflecs.SelectedIndexChanged

        Try
            If lstMirrorInfoReflecs.SelectedItems.Count = 1 Then
                Dim li As ListViewItem = lstMirrorInfoReflecs.SelectedItems(0)

                If Not li Is Nothing AndAlso Not li.Tag Is Nothing AndAlso li.Tag.GetType Is GetType(TreeNode) Then
                    Dim tn As TreeNode = li.Tag

                    If Not tn Is Nothing AndAlso Not tn.Tag Is Nothing AndAlso tn.Tag.GetType Is GetType(MirrorReflection) Then
                        currentSelectedReflection = tn.Tag
                    End If
                End If
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub lstMirrorInfoReflecs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lstMirrorInfoReflecs.DoubleClick

        Try
            ' Change to reflection view
            If Not lstMirrorInfoReflecs.SelectedItems Is Nothing AndAlso lstMirrorInfoReflecs.SelectedItems.Count = 1 Then
                ' The item's Tag is the reflection's tree node, used both to fill the view and to
                ' select that node in the tree.
                Dim tn As TreeNode = lstMirrorInfoReflecs.SelectedItems(0).Tag
                ShowReflectionView()
                ' The view is filled before the tree selection below, which can raise AfterSelect
                ' and fill it again.
                PopulateReflectionView(tn)

                currentSelectedReflection = tn.Tag
                ' Selecting the node keeps the tree in step with the list and runs AfterSelect if
                ' the node was not already selected.
                trvMyMirrors.SelectedNode = tn
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuViewProgramOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuViewProgramOptions.Click

        Try
            ShowProgramOptions()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuTasksReflectNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTasksReflectNow.Click

        Try
            ReflectSelectedMirrorNow()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuTasksRestoreFull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTasksRestoreFull.Click

        Try
            ContextMenuReflectionRestoreFull(Nothing, Nothing)
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuEditProfilesAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditProfilesAddNew.Click

        Try
            AddProfile()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuEditProfilesRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditProfilesRemove.Click

        Try
            ' A selected node with no Tag is a profile node, so this works only when a profile is
            ' selected.
            If Not trvMyMirrors.SelectedNode Is Nothing AndAlso trvMyMirrors.SelectedNode.Tag Is Nothing Then
                If MessageBox.Show("Removing the profile will not cause its mirror files (.mir) to be deleted.", _
                                   "Remove " & trvMyMirrors.SelectedNode.Text & "?", _
                                   MessageBoxButtons.OKCancel, _
                                   MessageBoxIcon.Question) = DialogResult.OK Then

                    ' The profile is identified by the node's display text.
                    RemoveProfile(trvMyMirrors.SelectedNode.Text)
                End If
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuEditProfilesRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditProfilesRename.Click

        Try
            ' Rename uses the same profile-node check and hands over to the context-menu rename
            ' handler with no sender.
            If Not trvMyMirrors.SelectedNode Is Nothing AndAlso trvMyMirrors.SelectedNode.Tag Is Nothing Then
                ContextMenuProfileRename(Nothing, Nothing)
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuHelpUserGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpUserGuide.Click
        Try
            ' The inner Try swallows any failure to open the guide, so a missing file or a failed
            ' start shows no error.
            Try
                Dim guideLocation As String = Application.StartupPath
                If Not guideLocation.EndsWith("\") Then
                    guideLocation &= "\"
                End If
                guideLocation &= "Docs\userguide.htm"

                ' The guide is opened with its associated program only when the file exists under
                ' "<startup>\Docs\".
                If System.IO.File.Exists(guideLocation) Then
                    Process.Start(guideLocation)
                End If
            Catch exc As Exception
            End Try
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Try
            Dim aboutDlg As New frmAbout
            ' The version label is filled before the modal dialog is shown.
            aboutDlg.lblVersion.Text = "Version: " & version
            aboutDlg.ShowDialog()
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub lstMirrorInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMirrorInfo.MouseDown
        Try

            ' Select the item under the mouse on right click
            If e.Button = MouseButtons.Right Then
                ' On right-click the selection and the list's context menu items are cleared
                ' first, so a click on empty space leaves nothing selected and the menu empty.
                lstMirrorInfo.SelectedItems.Clear()
                lstMirrorInfo.ContextMenu.MenuItems.Clear()
                Dim li As ListViewItem = lstMirrorInfo.GetItemAt(e.X, e.Y)

                ' Only an item actually under the cursor is selected.
                If Not li Is Nothing Then
                    li.Selected = True
                End If
            End If
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub
End Class
