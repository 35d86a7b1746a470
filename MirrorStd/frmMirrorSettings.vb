''' <summary>
''' Modal dialog that edits one Mirror object. Fields are loaded from mirrorToEdit on Load and
''' written back only when OK passes OKToGo. The exception is included items and path
''' relativity, which the file selector writes immediately.
''' </summary>
Public Class frmMirrorSettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Global Variable Declarations "

    Private goferTool As Gofer.GoferTools = New Gofer.GoferTools   'Error and message box handling
    ''' <summary>
    ''' Callers set these public fields before ShowDialog. Load reads mirrorToEdit, showTab and
    ''' showHelpLinks once, and OKToGo reads includedMirrorList and mirrorProfileName when OK is
    ''' pressed.
    ''' </summary>
    Public includedMirrorList As ArrayList = Nothing                 'List of mirrors to check and ensure the user does not create mirrors with the same name
    Public mirrorProfileName As String = ""                         'The name of the mirror profile that this mirror is to be created under
    Public mirrorToEdit As Mirror = Nothing                         'The mirror to Edit or Add depending on btnOK Click Event
    Public showHelpLinks As Boolean = True                         'Whether or not to show the hyperlinks to additional help and support
    Public showTab As Integer = 0                                   'Which tab to show. 0 = General, 1 = Locations, 2 = Backup methods
    Private resetNumberCounter As Boolean = False

#End Region

#Region " Mirror Settings Main Form Related Code "

    ''' <summary>
    ''' Load the form and populate the form fields with the info about the mirror to edit
    ''' </summary>
    ''' <remarks>Should always check to see if there is a mirror to edit, if not then display a message or slightly different form to the user</remarks>
    Private Sub frmMirrorSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Try

                ' Look for OS version 5.1 (WinXP) or later running the Manifest to use XP-style themes.
                If Environment.OSVersion.Version >= New Version(5, 1) And IO.File.Exists(Application.ExecutablePath & ".manifest") Then
                    Dim lngCtr As Integer
                    For lngCtr = 0 To Controls.Count - 1
                        ' Only controls whose immediate base type is ButtonBase (Button,
                        ' CheckBox, RadioButton) are switched to FlatStyle.System. That lets
                        ' the operating system draw them with the current visual style.
                        If Me.Controls(lngCtr).GetType.BaseType Is GetType(ButtonBase) Then
                            CType(Me.Controls(lngCtr), ButtonBase).FlatStyle = FlatStyle.System
                        End If
                        RecursivelyFormatForWinXP(Me.Controls(lngCtr))
                    Next
                End If
            Catch ex As Exception

            End Try
            PopulateFormFromMirror(mirrorToEdit)
            ' All four settings panels share one location and size inside pnlMirrorSettings,
            ' and the one brought to front is the page shown. Any showTab value other than 1 or
            ' 2 opens the General page.
            If showTab = 0 Then
                pnlMirSettingsGeneral.BringToFront()
            ElseIf showTab = 1 Then
                pnlMirSettingsLocations.BringToFront()
            ElseIf showTab = 2 Then
                pnlMirSettingsBK.BringToFront()
            Else
                pnlMirSettingsGeneral.BringToFront()
            End If
            ' The four help links are hidden in the designer and become visible only when
            ' showHelpLinks is True.
            ToggleHelpLinks(showHelpLinks)
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the whole control tree below parentControl, applying the same ButtonBase rule as
    ''' the load handler. Exceptions are swallowed so they never reach the load handler.
    ''' </summary>
    Private Sub RecursivelyFormatForWinXP(ByVal parentControl As Control)
        Try
            Dim lngCtr As Integer
            For lngCtr = 0 To parentControl.Controls.Count - 1
                If parentControl.Controls(lngCtr).GetType.BaseType Is GetType(ButtonBase) Then
                    CType(parentControl.Controls(lngCtr), ButtonBase).FlatStyle = FlatStyle.System
                End If
                If parentControl.Controls.Count > 0 Then
                    RecursivelyFormatForWinXP(parentControl.Controls(lngCtr))
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Displays the general mirror settings to the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lnkMirSetGen_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMirSetGen.LinkClicked
        Try
            pnlMirSettingsGeneral.BringToFront()
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the Mirror backup settings to the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lnkMirSetBK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMirSetBK.LinkClicked
        Try
            pnlMirSettingsBK.BringToFront()
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the Mirror locations settings to the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lnkMirSetLoc_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMirSetLoc.LinkClicked
        Try
            pnlMirSettingsLocations.BringToFront()
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the archive settings to the user.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lnkMirSetArc_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMirSetArc.LinkClicked
        Try
            pnlMirSettingsArc.BringToFront()
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the general mirror settings to the user (same sub as lnkMirSetGen_LinkClicked)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub picGeneral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picGeneral.Click
        Try
            ' The handler ignores its arguments, so Nothing is passed.
            Me.lnkMirSetGen_LinkClicked(Nothing, Nothing)
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the Mirror locations settings to the user (same sub as lnkMirSetLoc_LinkClicked)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub picWhatWhere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picWhatWhere.Click
        Try
            Me.lnkMirSetLoc_LinkClicked(Nothing, Nothing)
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the Mirror backup settings to the user (same sub as lnkMirSetBK_LinkClicked)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub picHowWhen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHowWhen.Click
        Try
            Me.lnkMirSetBK_LinkClicked(Nothing, Nothing)
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the archive settings to the user.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub picArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picArchive.Click
        Try
            Me.lnkMirSetArc_LinkClicked(Nothing, Nothing)
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the mirror's number counter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnResetNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetNumber.Click
        Try
            ' Only records the request. NumberCount is changed in PopulateMirrorFromForm at
            ' OK, so Cancel discards it.
            resetNumberCounter = True
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Enables/Disables the reset number button based on if the number counter can be set back to 1 or not
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbNamingNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNamingNumber.CheckedChanged
        Try
            ' The Reset button is visible only while number naming is selected.
            btnResetNumber.Visible = rbNamingNumber.Checked
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the settings pane to the back so a cancel can be done
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CloseMirrorSettings()
        Try
            pnlMirrorSettings.SendToBack()
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Function to determine if the information entered by the user is correct or if there is a problem
    ''' </summary>
    ''' <returns>Boolean True - the dialog can be closed and the information is saved, False - shows a problem with the information</returns>
    ''' <remarks>If the function returns false, the user will not be allowed to proceed. The function assumes that the main form was checked previously</remarks>
    Private Function OKToGo() As Boolean
        Try
            'Check for invalid characters
            Dim nameArray As Char() = txtMirName.Text.ToCharArray
            ' Rejects the nine characters listed in the message. The name is checked character
            ' by character and the first hit stops validation.
            For Each letter As Char In nameArray
                'Using a case statement would be better, however is impossible to do a case statement on characters :-(
                If letter = "\" Or letter = "/" Or letter = ":" Or letter = "*" Or letter = "?" Or letter = """" Or letter = "<" Or letter = ">" Or letter = "|" Then
                    MessageBox.Show("The mirror name may not contain any of the following characters." & vbNewLine & "\ / : * ? "" < > |", "Invalid User Input in General Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            Next
            'Check for an already existing mirror bearing that name so that the user doesn't overwrite something by mistake
            If DoesContainMirrorName(txtMirName.Text, mirrorProfileName, mirrorToEdit.FileName) Then
                MessageBox.Show("There already exists a mirror named '" & txtMirName.Text & "'. Please choose a different name.", "Invalid User Input in General Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            ' If the destination path is longer than 0 characters and starts with a backslash, then throw a warning
            ' Starting with a double backslash typically only occurs when the destination path comes from the network.
            If txtPathDest.Text.Length > 0 AndAlso txtPathDest.Text.StartsWith("\") Then
                MessageBox.Show("The destination location '" & txtPathDest.Text & "' is not valid. Please select a valid location." & vbNewLine & vbNewLine & _
                                "Please Note: This version of Mirror 2005 is not compatible with networked destination paths," & vbNewLine & _
                                "for example: \\computerOnNetwork\Folder1\file.txt." & vbNewLine & _
                                "If the destination is on a network, use a mapped network drive, for example: Z:\folder1\file.txt.", _
                                "Invalid User Input for Destination Path", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            Return True
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Displays the dialog box allowing the selection of folders/files to be reflected
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnBrowseSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSource.Click
        Try
            ' With no mirror to edit the button does nothing.
            If Not mirrorToEdit Is Nothing Then
                Dim frmFileFolder As frmFileFolderSelector = New frmFileFolderSelector()
                frmFileFolder.mirrorItems = mirrorToEdit.IncludedItems
                frmFileFolder.mirrorRelativePaths = mirrorToEdit.RelativePaths
                If frmFileFolder.ShowDialog = DialogResult.OK Then
                    ' Set the mirrors items and paths relativity based on the users selections
                    mirrorToEdit.IncludedItems = frmFileFolder.userSelectedItems
                    mirrorToEdit.RelativePaths = frmFileFolder.relativePaths
                End If
            End If
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the dialog box allowing the selection of the reflection destination folder
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnBrowseDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDest.Click
        Try
            Dim browseDest As FolderBrowserDialog = New FolderBrowserDialog
            If browseDest.ShowDialog() = DialogResult.OK Then
                ' The destination box is read-only and disabled, so this dialog is the only
                ' way the user can change the path. Cancelling the dialog leaves the path as
                ' it was.
                txtPathDest.Text = browseDest.SelectedPath
            End If
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Disables the Groupbox containing options regarding the automatic backup if manual backup is selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbBackupManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBackupManual.CheckedChanged
        Try
            ' Manual backup always re-enables archiving and naming. Switching to automatic
            ' disables them only when continual sync is already selected; otherwise their
            ' state is left alone.
            If rbBackupManual.Checked Then
                grpAutoReflec.Enabled = False
                EnableArchiveSettings()
                grpReflectionNaming.Enabled = True
            Else
                grpAutoReflec.Enabled = True
                If rbAutoBKWhenChange.Checked Then
                    DisableArchiveSettings()
                    grpReflectionNaming.Enabled = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Activates the auto backup interval numeric updown button if the radiobutton is checked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbAutoBKInterval_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAutoBKInterval.CheckedChanged
        Try
            nupAutoTimeInterval.Enabled = rbAutoBKInterval.Checked
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Activates the auto backup time and day of week checkboxes if the radiobutton is checked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbAutoBKAtTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAutoBKAtTime.CheckedChanged
        Try
            dtAutoTimeOfDay.Enabled = rbAutoBKAtTime.Checked
            chAutoMon.Enabled = rbAutoBKAtTime.Checked
            chAutoTue.Enabled = rbAutoBKAtTime.Checked
            chAutoWed.Enabled = rbAutoBKAtTime.Checked
            chAutoThu.Enabled = rbAutoBKAtTime.Checked
            chAutoFri.Enabled = rbAutoBKAtTime.Checked
            chAutoSat.Enabled = rbAutoBKAtTime.Checked
            chAutoSun.Enabled = rbAutoBKAtTime.Checked
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Displays the dialog box allowing the setting of a mirror file location AFTER the initial file location was created to allow the user to change it after the mirror was made
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnBrowseMirLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMirLocation.Click
        Try
            Dim dlgMirBrowse As New SaveFileDialog
            ' AddExtension appends .mir when the typed name has none. Only the text box
            ' changes here; the mirror's FileName is updated at OK.
            dlgMirBrowse.AddExtension = True
            dlgMirBrowse.Filter = "Mirror files (*.mir)|*.mir"
            dlgMirBrowse.DefaultExt = ".mir"
            '   Since the profiles directory is hidden, no need to worry about trying to select it, which I assume could cause problems
            dlgMirBrowse.InitialDirectory = Me.txtMirFileLocation.Text
            If dlgMirBrowse.ShowDialog = DialogResult.OK Then
                Me.txtMirFileLocation.Text = dlgMirBrowse.FileName
            End If
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the form field data based on the mirror to edit
    ''' </summary>
    ''' <param name="mir">Mirror - the mirror object containing the settings to be modified</param>
    ''' <remarks>Important function to initially populate the form fields/inputs with data to be edited by the user</remarks>
    Private Sub PopulateFormFromMirror(ByRef mir As Mirror)
        Try
            If Not mir Is Nothing Then
                txtMirName.Text = mir.Name
                txtMirDesc.Text = mir.Description
                txtMirFileLocation.Text = mir.FileName
                ' NamingMethod 0 is number naming and 1 is date naming. Any other value leaves
                ' the current selection, which starts as number naming.
                If mir.NamingMethod() = 0 Then
                    rbNamingNumber.Checked = True
                ElseIf mir.NamingMethod = 1 Then
                    rbNamingDate.Checked = True
                End If
                ' Initialize checkboxes as if it were the interval checkbox because then I only have to
                '   reset the auto backup time and days of week if it is NOT checked - the other code is calling
                rbAutoBKInterval.Checked = True
                ' BackupMethod 0 is manual and 1 is automatic. AutoBackupMethod 0 is interval,
                ' 1 is time of day and 2 is continual sync. Other values leave the radio
                ' buttons as they are.
                If mir.BackupMethod() = BackupMethods.ManuallyBackup Then
                    rbBackupManual.Checked = True
                ElseIf mir.BackupMethod() = BackupMethods.AutoBackup Then
                    rbBackupAuto.Checked = True
                    If mir.AutoBackupMethod = 0 Then
                        rbAutoBKInterval.Checked = True
                        ' Radio buttons within grpAutoReflec are mutually exclusive, so
                        ' checking one clears the others.
                        rbAutoBKAtTime.Checked = False
                    ElseIf mir.AutoBackupMethod() = 1 Then
                        rbAutoBKInterval.Checked = False
                        rbAutoBKAtTime.Checked = True
                    ElseIf mir.AutoBackupMethod() = 2 Then
                        rbAutoBKWhenChange.Checked = True
                    End If
                End If
                ' NumericUpDown throws when the value is outside 1 to 60, the range set in the
                ' designer. The catch below then leaves every later field unpopulated: time,
                ' paths, destination, days and archive settings.
                nupAutoTimeInterval.Value = mir.AutoBackupTimeInterval
                ' DateTimePicker throws for a value outside its MinDate to MaxDate range,
                ' which would likewise stop population here. Only hours and minutes are shown
                ' to the user.
                dtAutoTimeOfDay.Value = mir.AutoBackupTimeOfDay
                If mir.ReflectOriginalFS Then
                    rbBackupPathsAbsolute.Checked = True
                Else
                    rbBackPathsRelative.Checked = True
                End If
                txtPathDest.Text = mir.DestinationPath

                ' Setting Checked to the value it already has raises no CheckedChanged event.
                ' Both handlers are therefore called directly, so the interval box, time
                ' picker and day boxes are enabled or disabled to match whatever ended up
                ' selected.
                rbAutoBKInterval_CheckedChanged(Nothing, Nothing)
                rbAutoBKAtTime_CheckedChanged(Nothing, Nothing)

                ' Days are matched by the keys Mon to Sun, the same strings
                ' PopulateMirrorFromForm writes. Each box is set both ways so a previous state
                ' never leaks through.
                If mir.AutoBackupDaysOfWeek.Contains("Mon") Then
                    chAutoMon.Checked = True
                Else
                    chAutoMon.Checked = False
                End If
                If mir.AutoBackupDaysOfWeek.Contains("Tue") Then
                    chAutoTue.Checked = True
                Else
                    chAutoTue.Checked = False
                End If
                If mir.AutoBackupDaysOfWeek.Contains("Wed") Then
                    chAutoWed.Checked = True
                Else
                    chAutoWed.Checked = False
                End If
                If mir.AutoBackupDaysOfWeek.Contains("Thu") Then
                    chAutoThu.Checked = True
                Else
                    chAutoThu.Checked = False
                End If
                If mir.AutoBackupDaysOfWeek.Contains("Fri") Then
                    chAutoFri.Checked = True
                Else
                    chAutoFri.Checked = False
                End If
                If mir.AutoBackupDaysOfWeek.Contains("Sat") Then
                    chAutoSat.Checked = True
                Else
                    chAutoSat.Checked = False
                End If
                If mir.AutoBackupDaysOfWeek.Contains("Sun") Then
                    chAutoSun.Checked = True
                Else
                    chAutoSun.Checked = False
                End If

                'Setting archive settings.
                chbArcSettingsUse.Checked = mir.ArchiveReflections
                ' Setting Checked raises CheckedChanged only when the value changes, so the
                ' track bar's enabled state is set here explicitly.
                trbZipCompressionValue.Enabled = chbArcSettingsUse.Checked

                'Setting the zip compression level.
                trbZipCompressionValue.Value = mir.ZipCompressionLevel
            End If
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the mirror settings based on the user's input from the form
    ''' </summary>
    ''' <param name="newMirror">mirror object to be modified according to the user's changes</param>
    ''' <remarks>Only saves the data in the mirror object, should not be saving the mirror file directly from this function</remarks>
    Private Sub PopulateMirrorFromForm(ByRef newMirror As Mirror)
        Try
            If Not newMirror Is Nothing Then
                'Setting locations
                newMirror.Name = txtMirName.Text
                newMirror.Description = txtMirDesc.Text
                ' The file name chosen in this dialog replaces the stored one only here, after
                ' OKToGo has compared names against the old FileName.
                newMirror.FileName = txtMirFileLocation.Text
                If rbNamingNumber.Checked Then
                    newMirror.NamingMethod = 0
                    ' The reset is applied only if number naming is still selected at OK.
                    ' Pressing Reset and then switching to date naming leaves NumberCount
                    ' untouched.
                    If resetNumberCounter Then newMirror.NumberCount = 1
                ElseIf rbNamingDate.Checked Then
                    newMirror.NamingMethod = 1
                End If

                'Setting backup times

                If rbBackupManual.Checked Then
                    newMirror.BackupMethod = BackupMethods.ManuallyBackup
                ElseIf rbBackupAuto.Checked Then
                    newMirror.BackupMethod = BackupMethods.AutoBackup
                    ' Interval and time of day are written only for the method selected, so
                    ' the other method's stored value survives. With manual backup none of the
                    ' automatic settings are touched and they remain in the mirror.
                    If rbAutoBKInterval.Checked Then
                        newMirror.AutoBackupMethod = 0
                        newMirror.AutoBackupTimeInterval = nupAutoTimeInterval.Value
                    ElseIf rbAutoBKAtTime.Checked Then
                        newMirror.AutoBackupMethod = 1
                        newMirror.AutoBackupTimeOfDay = dtAutoTimeOfDay.Value
                    ElseIf rbAutoBKWhenChange.Checked Then
                        newMirror.AutoBackupMethod = 2
                    End If
                End If

                'Setting backup paths
                If rbBackupPathsAbsolute.Checked Then
                    newMirror.ReflectOriginalFS = True
                ElseIf rbBackPathsRelative.Checked Then
                    newMirror.ReflectOriginalFS = False
                End If
                ' Days are synchronised whatever the backup method. A day is added only when
                ' missing and removed only when present, so the list never holds duplicates.
                ' The three-letter keys must match those read in PopulateFormFromMirror.
                If chAutoMon.Checked Then 'Monday
                    If Not newMirror.AutoBackupDaysOfWeek.Contains("Mon") Then newMirror.AutoBackupDaysOfWeek.Add("Mon")
                Else
                    If newMirror.AutoBackupDaysOfWeek.Contains("Mon") Then newMirror.AutoBackupDaysOfWeek.Remove("Mon")
                End If
                If chAutoTue.Checked Then 'Tuesday
                    If Not newMirror.AutoBackupDaysOfWeek.Contains("Tue") Then newMirror.AutoBackupDaysOfWeek.Add("Tue")
                Else
                    If newMirror.AutoBackupDaysOfWeek.Contains("Tue") Then newMirror.AutoBackupDaysOfWeek.Remove("Tue")
                End If
                If chAutoWed.Checked Then 'Wednesday
                    If Not newMirror.AutoBackupDaysOfWeek.Contains("Wed") Then newMirror.AutoBackupDaysOfWeek.Add("Wed")
                Else
                    If newMirror.AutoBackupDaysOfWeek.Contains("Wed") Then newMirror.AutoBackupDaysOfWeek.Remove("Wed")
                End If
                If chAutoThu.Checked Then 'Thursday
                    If Not newMirror.AutoBackupDaysOfWeek.Contains("Thu") Then newMirror.AutoBackupDaysOfWeek.Add("Thu")
                Else
                    If newMirror.AutoBackupDaysOfWeek.Contains("Thu") Then newMirror.AutoBackupDaysOfWeek.Remove("Thu")
                End If
                If chAutoFri.Checked Then 'Friday
                    If Not newMirror.AutoBackupDaysOfWeek.Contains("Fri") Then newMirror.AutoBackupDaysOfWeek.Add("Fri")
                Else
                    If newMirror.AutoBackupDaysOfWeek.Contains("Fri") Then newMirror.AutoBackupDaysOfWeek.Remove("Fri")
                End If
                If chAutoSat.Checked Then 'Saturday
                    If Not newMirror.AutoBackupDaysOfWeek.Contains("Sat") Then newMirror.AutoBackupDaysOfWeek.Add("Sat")
                Else
                    If newMirror.AutoBackupDaysOfWeek.Contains("Sat") Then newMirror.AutoBackupDaysOfWeek.Remove("Sat")
                End If
                If chAutoSun.Checked Then 'Sunday
                    If Not newMirror.AutoBackupDaysOfWeek.Contains("Sun") Then newMirror.AutoBackupDaysOfWeek.Add("Sun")
                Else
                    If newMirror.AutoBackupDaysOfWeek.Contains("Sun") Then newMirror.AutoBackupDaysOfWeek.Remove("Sun")
                End If

                newMirror.DestinationPath = txtPathDest.Text

                'Save archive settings.
                newMirror.ArchiveReflections = chbArcSettingsUse.Checked

                'Save zip compression level.
                newMirror.ZipCompressionLevel = Me.trbZipCompressionValue.Value
            End If
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the links to "What is a Reflection?" and "What is a Mirror?"
    ''' </summary>
    ''' <param name="vis"></param>
    ''' <remarks>Called when frmMirrorSettings_Load is loaded</remarks>
    Private Sub ToggleHelpLinks(ByVal vis As Boolean)
        Try
            lnkHelpWhatIsReflec.Visible = vis
            lnkHelpWhatIsMirror.Visible = vis
            lnkHelpWhatIsMirror2.Visible = vis
            lnkHelpWhatIsReflec2.Visible = vis
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' If all checks out then populate the mirror and close the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' OK carries no DialogResult in the designer, so the dialog stays open until
            ' validation passes. Only then is the form copied into mirrorToEdit and
            ' DialogResult set, which closes it. Cancel has DialogResult.Cancel and skips
            ' PopulateMirrorFromForm entirely.
            If OKToGo() Then
                PopulateMirrorFromForm(mirrorToEdit)
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub chbArcSettingsUse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbArcSettingsUse.CheckedChanged
        Try
            trbZipCompressionValue.Enabled = chbArcSettingsUse.Checked
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub rbAutoBKWhenChange_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAutoBKWhenChange.CheckedChanged
        Try
            ' Continual sync turns off archiving and reflection naming. Any other automatic
            ' choice turns them back on.
            If rbAutoBKWhenChange.Checked Then
                DisableArchiveSettings()
                grpReflectionNaming.Enabled = False
            Else
                EnableArchiveSettings()
                grpReflectionNaming.Enabled = True
            End If
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Disabling also shows the two labels explaining why archiving is unavailable, and
    ''' EnableArchiveSettings hides them again. The checkbox value itself is kept and is still
    ''' saved at OK.
    ''' </summary>
    Private Sub DisableArchiveSettings()
        Try
            chbArcSettingsUse.Enabled = False
            trbZipCompressionValue.Enabled = False
            lblArcInfo1.Visible = True
            lblArchInfo2.Visible = True
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub EnableArchiveSettings()
        Try
            chbArcSettingsUse.Enabled = True
            trbZipCompressionValue.Enabled = chbArcSettingsUse.Checked

            lblArcInfo1.Visible = False
            lblArchInfo2.Visible = False
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the mirror name that the user selects does not bear the same name as an already
    ''' existing mirror that is listed within the includedMirrorList ArrayList
    ''' </summary>
    ''' <param name="mirName"></param>
    ''' <param name="profileName"></param>
    ''' <param name="filename"></param>
    ''' <returns>Name True if the mirror's name already exists False if it does not.</returns>
    ''' <remarks></remarks>
    Private Function DoesContainMirrorName(ByVal mirName As String, ByVal profileName As String, ByVal filename As String) As Boolean

        Try
            ' With no list supplied, no name is treated as taken.
            If Not Me.includedMirrorList Is Nothing Then
                For Each mir As Mirror In includedMirrorList
                    ' a navigate permission request is required for this feature to work because the directories are different
                    '   and the program cannot tell currently if the given directory is within a boundary
                    If mir.ProfileName.ToLower = profileName.ToLower AndAlso mir.Name.ToLower = mirName.ToLower Then
                        ' A same-named mirror in the same profile counts as a clash only if it
                        ' lives in a different file. This keeps the mirror being edited from
                        ' clashing with its own entry in the list. Profile, name and file name
                        ' are all compared without regard to case.
                        If mir.FileName.ToLower <> filename.ToLower Then
                            Return True
                        End If
                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Function

    Private Sub lnkHelpWhatIsReflec_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelpWhatIsReflec.LinkClicked
        Try
            ShowHelpBox("What is a reflection?", "A reflection is an instance (copy) of the user selected content (files and folders), at a specific point in time, as specified by its mirror. " & _
                    "A new reflection is made every time a mirror makes a backup copy (the reflection) of its included files and folders. A reflection is more powerful than just " & _
                    "providing information about the backed up content. It enables the user to restore the content to a specific point in time. For example, if you create a mirror " & _
                    "and select it to keep track (by reflections) of a essay you are writing, you can restore your essay to a previous state in the writing process if you so desire.")
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lnkHelpWhatIsMirror_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelpWhatIsMirror.LinkClicked
        Try
            ShowHelpBox("What is a mirror?", "A mirror is the entity within the Mirror 2005 application which store information such as the files and folders you selected to be " & _
                        "included when the mirror is reflecing (making backup copies). In addition, the mirror entity specifies the destination location where the reflected data is " & _
                        "stored, the manner in which the reflected data is tagged (named, for example: by date or number) and whether the mirror will create reflections automatically " & _
                        "or manually (user invoked).")
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lnkHelpWhatIsReflec2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelpWhatIsReflec2.LinkClicked
        Try
            ' The second pair of help links on the Locations page shows the same text as the
            ' first pair.
            lnkHelpWhatIsReflec_LinkClicked(Nothing, Nothing)
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lnkHelpWhatIsMirror2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelpWhatIsMirror2.LinkClicked
        Try
            lnkHelpWhatIsMirror_LinkClicked(Nothing, Nothing)
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the form frmHelpBox
    ''' </summary>
    ''' <param name="header"></param>
    ''' <param name="body"></param>
    ''' <remarks></remarks>
    Private Sub ShowHelpBox(ByVal header As String, ByVal body As String)
        Try
            Dim frmHelpInfo As frmHelpBox = New frmHelpBox
            frmHelpInfo.lblHeader.Text = header
            frmHelpInfo.txtBody.Text = body
            ' Places the caret at the start with no text selected, so the body does not open
            ' highlighted.
            frmHelpInfo.txtBody.Select(0, 0)
            frmHelpInfo.ShowDialog()
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the user an example of the Preserve Path concept.  Shows that the paths are retained. (I.e., a user selects:
    ''' C:\My Project\Current Work\My Document.doc and the reflection of the document is stored in 
    ''' &lt;mirror Destination&gt;\C\My Project\Current Work\My Document.doc, thereby preserving the paths.
    ''' </summary>
    ''' <param name="sender">Object -  the sender object</param>
    ''' <param name="e">LinkLabelLinkClickedEventArgs - the event thrown by the user click</param>
    ''' <remarks></remarks>
    Private Sub lnkExamplePreservePaths_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExamplePreservePaths.LinkClicked
        Try
            ShowHelpBox("Preserve Original Paths", "By choosing to preserve the selected contents' original paths, their original location on the filesystem is simulated in the reflection. " & _
                                                   "For Example: C:\My Project\My Document.doc becomes C\My Project\My Document.doc")
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Similar to Preserve Paths in effect but this simulates the directory structure from the user selected topmost folders on.  For example,
    ''' a user selects folder "Current Work" to be reflected by the mirror.  The calling application strips the path off of "Current Work", passing
    ''' only "Current Work" to the mirror as being required by mirror.  Reflection paths begin with the "Current Work" folder.
    ''' </summary>
    ''' <param name="sender">Object - the sender object</param>
    ''' <param name="e">LinkLabelLinkClickedEventArgs - the event thrown by the user click</param>
    ''' <remarks></remarks>
    Private Sub lnkExampleUseRelativePaths_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExampleUseRelativePaths.LinkClicked
        Try
            ShowHelpBox("Use Relative Paths", "By using relative paths in the reflection, files and sub folders are copied to their destination relatively to the selected folder. " & _
                                              "In the following example the user selected the folder 'Current Work' to be included in the mirror: " & _
                                              "'C:\My Project\Current Work\My Document.doc' becomes '<destination>\Current Work\My Document.doc'")
        Catch ex As Exception
            Me.goferTool.HandleError(ex.ToString)
        End Try
    End Sub

#End Region

End Class
