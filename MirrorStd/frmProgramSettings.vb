' Runs the program settings dialog. It edits a MainProgramSettings object that the caller assigns
' to programSettings before the form loads. On load it copies the shortcut mirrors into a local
' list, fills the general controls and shows the general panel; the shortcut panel then edits only
' that local copy. Nothing is written back until OK passes OKToGo, so closing the dialog any other
' way leaves programSettings untouched. Exceptions in each handler are caught and passed to
' gofer.HandleError instead of propagating.
Option Explicit On

Imports System.Resources
Imports Microsoft.Win32

Imports Gofer
Imports MirrorCompress

'contains general and optional settings for the program.

Public Class frmProgramSettings

    ''' <summary>
    ''' Shared error reporter: every handler's Catch sends the exception text here.
    ''' </summary>
    Private gofer As New GoferTools

    ''' <summary>
    ''' Must be set before the form loads. If it is Nothing, Load fills nothing and the shortcut
    ''' list starts empty.
    ''' </summary>
    Public programSettings As MainProgramSettings = Nothing
    ''' <summary>
    ''' Working copy of the taskbar shortcut mirrors, whose order is the order shown in the list. It
    ''' replaces programSettings.ShortcutMirrors only when OK succeeds.
    ''' </summary>
    Private shortcutMirrors As New ArrayList()


    Private Sub frmProgramSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'apply winxp theme.
            Try
                ' And does not short-circuit, so the manifest check always runs. Version 5.1 and
                ' later (6.0, 10.0) qualify, while 5.0 does not.
                If System.Environment.OSVersion.Version >= New Version(5, 1) And _
                        IO.File.Exists(Application.ExecutablePath & ".manifest") Then

                    ' Only top-level controls whose direct base type is ButtonBase (such as Button
                    ' or CheckBox) get system flat style; a class derived from Button fails the
                    ' exact base-type test.
                    For i As Integer = 0 To Me.Controls.Count - 1

                        If Me.Controls(i).GetType().BaseType Is GetType(ButtonBase) Then
                            CType(Me.Controls(i), ButtonBase).FlatStyle = FlatStyle.System
                        End If

                        ' Every top-level control is searched, so buttons inside panels and group
                        ' boxes are styled too.
                        RecursivelyFormatForWinXP(Me.Controls(i))
                    Next

                End If

            Catch ex As Exception
                'ignore errors.
            End Try

            ' Building the local list is a separate step, so add, remove and reorder never change
            ' the caller's list before OK.
            If Not programSettings Is Nothing Then

                'make a copy of the shortcut mirrors for local usage.
                For Each mir As Mirror In programSettings.ShortcutMirrors
                    shortcutMirrors.Add(mir)
                Next


                ' Load order: the local list is built first, then the controls are filled, then
                ' the general panel is shown on top.
                PopulateSettings()

                ShowGeneralOptions()

            End If


        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the whole control tree depth first and gives the same styling to nested buttons. Any
    ''' exception stops the walk silently, leaving the remaining controls unstyled.
    ''' </summary>
    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)
        'ignore errors.
        Try
            For i As Integer = 0 To control.Controls.Count - 1

                If control.Controls(i).GetType().BaseType Is GetType(ButtonBase) Then
                    CType(control.Controls(i), ButtonBase).FlatStyle = FlatStyle.System
                End If

                ' check for sub controls.
                If control.Controls.Count > 0 Then
                    RecursivelyFormatForWinXP(control.Controls(i))
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lnkGeneralOptions_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkGeneralOptions.LinkClicked
        Try
            ShowGeneralOptions()

        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lnkTSKBShortcutsOptions_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTSKBShortcutsOptions.LinkClicked
        Try

            ShowTaskbarShortcutOptions()

        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the four general settings into their controls; btnOK_Click reads the same four
    ''' controls back.
    ''' </summary>
    Private Sub PopulateSettings()
        Try

            If Not programSettings Is Nothing Then

                txtGenDefaultMirPath.Text = programSettings.DefaultMirrorLocation
                chbGeneralMinToTray.Checked = programSettings.MinimizeToTray
                chbGenShowHelpLinks.Checked = programSettings.ShowHelpLinks
                chbGenShowInfoPopups.Checked = programSettings.ShowInfoPopup

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The option panels share one area, so bringing one to the front is what switches the visible
    ''' page.
    ''' </summary>
    Private Sub ShowGeneralOptions()
        Try

            pnlGeneral.BringToFront()

        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ShowTaskbarShortcutOptions()
        Try

            ' The list is rebuilt from shortcutMirrors each time the page opens, so it always
            ' matches the working copy.
            PopulateShortcutList()

            pnlTaskbarShortcut.BringToFront()

        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            ' If validation fails, DialogResult is not set, so the dialog stays open for
            ' correction.
            If OKToGo() Then


                programSettings.DefaultMirrorLocation = txtGenDefaultMirPath.Text
                programSettings.MinimizeToTray = chbGeneralMinToTray.Checked
                programSettings.ShowHelpLinks = chbGenShowHelpLinks.Checked
                programSettings.ShowInfoPopup = chbGenShowInfoPopups.Checked
                ' Hands over the edited local list as the new shortcut list; all the writes happen
                ' only on this path.
                programSettings.ShortcutMirrors = shortcutMirrors

                ' Setting DialogResult closes a modal dialog and returns OK to the caller.
                Me.DialogResult = Windows.Forms.DialogResult.OK

            End If
        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a non-empty path to an existing folder. If an exception is caught, the
    ''' function returns its default False, so OK is refused.
    ''' </summary>
    Private Function OKToGo() As Boolean
        Try

            If txtGenDefaultMirPath.Text.Length = 0 Then
                MessageBox.Show("No default mirror location provided. Select a default mirror folder.", "Invalid User Input in 'General Settings'", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                OKToGo = False
                Exit Function
            End If

            ' Checked second, because an empty string would also fail Directory.Exists but needs
            ' its own message.
            If Not IO.Directory.Exists(txtGenDefaultMirPath.Text) Then
                MessageBox.Show("The provided default mirror location does not exist. Select a valid location.", "Invalid User Input in 'General Settings'", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                OKToGo = False
                Exit Function
            End If

            OKToGo = True
        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Function

    Private Sub btnGenBrowseDefaultMirPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenBrowseDefaultMirPath.Click
        Try

            Dim folderBrowser As New FolderBrowserDialog

            ' A cancelled browse leaves the current path unchanged.
            If folderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then

                txtGenDefaultMirPath.Text = folderBrowser.SelectedPath

            End If


        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub PopulateShortcutList()
        Try

            ' BeginUpdate suspends redrawing while the list is cleared and refilled; the Finally
            ' makes sure EndUpdate runs even after an error.
            lstTaskbarShorcuts.BeginUpdate()
            lstTaskbarShorcuts.Items.Clear()

            'clear the list and readd the shortcut mirrors.

            For Each mir As Mirror In shortcutMirrors
                ' Appends in shortcutMirrors order, so row positions match list indexes.
                AppendMirrorToShortcutList(mir)
            Next


        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        Finally
            lstTaskbarShorcuts.EndUpdate()
        End Try
    End Sub

    Private Sub btnAddShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddShortcut.Click

        'open a frmSelectMirror form and append the resulting selected mirror
        'to the shortcuts list.

        Try

            'add a mirror.
            If Not programSettings Is Nothing Then

                Dim newShortCutForm As New frmSelectMirror
                ' The selector is given the profile names and included mirrors from the settings
                ' to choose from.
                newShortCutForm.ProfilesNameList = programSettings.ProfilesNameList
                newShortCutForm.includedMirrorList = programSettings.IncludedMirrorList


                If newShortCutForm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    If Not newShortCutForm.selectedMirror Is Nothing Then
                        ' No duplicate check is made, so the same mirror can be added twice.
                        ' Contains, IndexOf and Remove then act on its first occurrence.
                        shortcutMirrors.Add(newShortCutForm.selectedMirror)
                        AppendMirrorToShortcutList(newShortCutForm.selectedMirror)
                    End If

                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                newShortCutForm.Dispose()

            End If


        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row: the first column is the row count before the add, which is a 0-based position
    ''' (the third row gets "2"). The Tag keeps the Mirror so the remove and move handlers can find
    ''' it in shortcutMirrors.
    ''' </summary>
    Private Sub AppendMirrorToShortcutList(ByRef mir As Mirror)
        Try


            If Not mir Is Nothing Then

                Dim newitem As New ListViewItem(lstTaskbarShorcuts.Items.Count.ToString)
                newitem.SubItems.Add(mir.Name)
                newitem.SubItems.Add(mir.ProfileName)
                newitem.Tag = mir
                lstTaskbarShorcuts.Items.Add(newitem)

            End If

        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub MoveMirrorToIndex(ByRef mir As Mirror, ByVal index As Integer)
        Try

            If Not mir Is Nothing Then
                If index >= 0 Then
                    'for shifting a mirror but not used as its logic is implemented elsewhere.
                End If
            End If


        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub btnRemoveShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveShortcut.Click
        Try


            ' Only the first selected row is acted on.
            If Me.lstTaskbarShorcuts.SelectedItems.Count > 0 Then
                Dim selectedItem As ListViewItem = Me.lstTaskbarShorcuts.SelectedItems(0)

                If Not selectedItem Is Nothing Then
                    If Not selectedItem.Tag Is Nothing Then
                        ' The exact type test skips rows whose Tag holds anything other than a
                        ' Mirror.
                        If selectedItem.Tag.GetType Is GetType(Mirror) Then
                            Dim mirr As Mirror = CType(selectedItem.Tag, Mirror)

                            'remove the mirror
                            If shortcutMirrors.Contains(mirr) Then
                                shortcutMirrors.Remove(mirr)
                                ' The row is removed directly instead of rebuilding the list, so
                                ' the other rows keep their numbers.
                                Me.lstTaskbarShorcuts.SelectedItems(0).Remove()
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub btnShortcutUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShortcutUp.Click
        Try

            If Me.lstTaskbarShorcuts.SelectedItems.Count > 0 Then
                Dim selectedItem As ListViewItem = Me.lstTaskbarShorcuts.SelectedItems(0)

                If Not selectedItem Is Nothing Then
                    If Not selectedItem.Tag Is Nothing Then
                        If selectedItem.Tag.GetType Is GetType(Mirror) Then
                            Dim mirr As Mirror = CType(selectedItem.Tag, Mirror)

                            'move the mirror up the list.
                            If shortcutMirrors.Contains(mirr) Then
                                Dim index As Integer = shortcutMirrors.IndexOf(mirr)
                                ' The first entry cannot move up. Example: at index 2 it is
                                ' removed and reinserted at 1, swapping with its neighbour.
                                If index > 0 Then
                                    shortcutMirrors.Remove(mirr)
                                    shortcutMirrors.Insert(index - 1, mirr)

                                    'update list
                                    PopulateShortcutList()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub btnShortcutDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShortcutDown.Click
        Try

            If Me.lstTaskbarShorcuts.SelectedItems.Count > 0 Then
                Dim selectedItem As ListViewItem = Me.lstTaskbarShorcuts.SelectedItems(0)

                If Not selectedItem Is Nothing Then
                    If Not selectedItem.Tag Is Nothing Then
                        If selectedItem.Tag.GetType Is GetType(Mirror) Then
                            Dim mirr As Mirror = CType(selectedItem.Tag, Mirror)

                            'move the mirror down the list.
                            If shortcutMirrors.Contains(mirr) Then
                                Dim index As Integer = shortcutMirrors.IndexOf(mirr)
                                ' The last entry cannot move down. Example: with 3 entries and
                                ' index 1, Remove leaves 2 and Insert at 2 appends it, so it
                                ' becomes last.
                                If index < shortcutMirrors.Count - 1 Then
                                    shortcutMirrors.Remove(mirr)
                                    shortcutMirrors.Insert(index + 1, mirr)

                                    'update list
                                    PopulateShortcutList()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub picShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picShortCut.Click
        Try


            ' The icon acts like its link. The handler ignores its arguments, so Nothing is passed
            ' for both.
            lnkTSKBShortcutsOptions_LinkClicked(Nothing, Nothing)

        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub picGeneral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picGeneral.Click
        Try

            ' Same forwarding for the general page icon.
            lnkGeneralOptions_LinkClicked(Nothing, Nothing)

        Catch ex As Exception

            gofer.HandleError(ex.ToString)
        End Try
    End Sub


End Class
