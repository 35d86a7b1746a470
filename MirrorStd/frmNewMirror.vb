Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class frmNewMirror

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private goferHelper As New Gofer.GoferTools
    Public defaultLocation As String = ""    'Must be set by the client.
    ''' <summary>
    ''' If this stays Nothing, the profile list is empty and OKToGo rejects every attempt.
    ''' </summary>
    Public profilesList As ArrayList = Nothing   'Must be set by the client.
    Public mirrorName As String = ""
    Public filename As String = ""
    ''' <summary>
    ''' This is both an input and an output: on load it preselects a profile, and on OK it holds the
    ''' chosen one.
    ''' </summary>
    Public selectedProfile As String = ""

    Private Sub frmNewMirror_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'In WinXP, default to system settings to get the XP "Luna" look
            Try
                ' The system look applies only when a manifest file sits beside the executable
                ' and the version is 5.1 or later; 5.1, 6.0 and 10.0, for example, qualify.
                If ((Environment.OSVersion.Version >= New Version(5, 1)) And (IO.File.Exists(Application.ExecutablePath & ".manifest"))) Then
                    Dim i As Integer
                    For i = 0 To (Me.Controls.Count - 1)
                        ' Only controls whose direct base type is ButtonBase are restyled; a class
                        ' that derives from Button or another subclass is not matched.
                        If (Me.Controls(i).GetType.BaseType Is GetType(ButtonBase)) Then CType(Me.Controls(i), ButtonBase).FlatStyle = FlatStyle.System
                        RecursivelyFormatForWinXP(Me.Controls(i))
                    Next
                End If
            Catch ex As Exception
                'Probably a WinNT or earlier - keep the defaults
            End Try

            Call PopulateProfilesList()
            ' The first profile is selected as a fallback. The loop below moves the selection to
            ' the profile named by selectedProfile, and because MultiSelect is False, that
            ' replaces the fallback.
            If (lstProfiles.Items.Count > 0) Then
                lstProfiles.Items(0).Selected = True
            End If
            Dim itemProfile As ListViewItem
            For Each itemProfile In lstProfiles.Items
                If (itemProfile.Text = selectedProfile) Then
                    itemProfile.Selected = True
                    Exit For
                End If
            Next
            ' This reads defaultLocation, so the client must set it before the form loads.
            txtName.Text = GetUniqueMirrorName()
            txtLocation.Text = defaultLocation
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
            Return
        End Try
    End Sub

    Private Sub RecursivelyFormatForWinXP(ByVal parentControl As Control)
        Try
            'This procedure makes all the RadioButtons, CheckBoxes, and Buttons take on the properties from the OS.
            Dim i As Integer
            For i = 0 To (parentControl.Controls.Count - 1)
                If (parentControl.Controls(i).GetType.BaseType Is GetType(ButtonBase)) Then CType(parentControl.Controls(i), ButtonBase).FlatStyle = FlatStyle.System
                If (parentControl.Controls.Count > 0) Then RecursivelyFormatForWinXP(parentControl.Controls(i))
            Next
        Catch ex As Exception
            'Do nothing (probably a Windows9X or NT system)
        End Try
    End Sub

    Private Sub PopulateProfilesList()
        Try
            If (Not (profilesList Is Nothing)) Then
                Dim itemProfileName As String
                Dim itemProfile As ListViewItem
                For Each itemProfileName In profilesList
                    itemProfile = New ListViewItem(itemProfileName)
                    lstProfiles.Items.Add(itemProfile)
                Next
                lstProfiles.Refresh()
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    Private Function GetUniqueMirrorName() As String
        Try
            Dim candidateName As String = "New Mirror"
            Dim folder As String = defaultLocation
            If (folder.EndsWith("\") = False) Then folder = (folder & "\")
            Dim uniqueName As String = (folder & candidateName & ".mir")
            Dim i As Integer = 1
            ' The candidates run "New Mirror", then "New Mirror (1)", "New Mirror (2)" and so on,
            ' until no .mir file with that name exists in the folder.
            While (IO.File.Exists(uniqueName))
                candidateName = ("New Mirror (" & i.ToString & ")")
                uniqueName = (folder & candidateName & ".mir")
                i = (i + 1)
            End While
            ' If an exception is handled, the function returns Nothing and the name box is left
            ' empty.
            Return candidateName
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If (OKToGo() = True) Then
                ' OKToGo has already rejected an empty selection, so index 0 exists.
                Me.selectedProfile = Me.lstProfiles.SelectedItems(0).Text
                Me.mirrorName = txtName.Text
                ' txtLocation already ends in a backslash because OKToGo appends one. The path
                ' must match the one OKToGo checked for an existing file.
                Me.filename = (txtLocation.Text & txtName.Text & ".mir")
                ' Setting DialogResult closes the modal dialog. After a failed check the dialog
                ' stays open.
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' When an IO, access or path-length exception occurs, the function returns False with no
    ''' message, and the dialog stays open.
    ''' </summary>
    Private Function OKToGo() As Boolean
        Try
            'Validate user input
            'Validate the mirror name
            If (txtName.Text.Length = 0) Then
                MessageBox.Show("A mirror name is not provided.", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Else
                Dim c As Char
                For Each c In txtName.Text.ToCharArray
                    If ((c = "\") Or (c = "/") Or (c = ":") Or (c = "*") Or (c = "?") Or (c = """") Or (c = "<") Or (c = ">") Or (c = "|")) Then
                        MessageBox.Show("The mirror name may not contain any of the following characters." & vbCrLf & "\ / : * ? "" < > |", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If
                Next
            End If

            'Validate the location
            If (txtLocation.Text.Length = 0) Then
                MessageBox.Show("No location where the new mirror file must be saved is provided.", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Else
                'Validate that the location exists
                If (IO.Directory.Exists(txtLocation.Text) = False) Then
                    MessageBox.Show("The location directory does not exist. Please select another location.", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If

            'Fix the final user input: 
            'for the location, add a backslash (\) if the user doesn't specify it
            If (txtLocation.Text.EndsWith("\") = False) Then txtLocation.Text = (txtLocation.Text & "\")

            'validate that there's a selected profile to add the mirror to
            If (lstProfiles.SelectedItems.Count = 0) Then
                MessageBox.Show("No profile is selected to which the mirror should belong. Please select a profile from the profile list.", "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            'Check that the file doesn't already exist
            Dim mirrorFile As String = (txtLocation.Text & txtName.Text & ".mir")
            ' This check runs last, after the backslash has been appended, so the path tested is
            ' the same one btnOK_Click returns.
            If (IO.File.Exists(mirrorFile) = True) Then
                MessageBox.Show("There already exists a file named " & vbCrLf & mirrorFile & vbCrLf & "Please select a different file name.", "Invalid User Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Else
                Return True
            End If
        Catch ex As IO.IOException
            'Invalid or weird characters in path
        Catch ex As UnauthorizedAccessException
            'No permission to examine location
        Catch ex As IO.PathTooLongException
            'Somehow, someway, the path exceeded MAX_PATH.
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Function

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        'Show a Folder Browser container so that users can select the required directory
        Try
            Dim fbrDialog As New FolderBrowserDialog
            If (fbrDialog.ShowDialog = DialogResult.OK) Then
                txtLocation.Text = fbrDialog.SelectedPath
            End If
            fbrDialog.Dispose()
        Catch ex As Exception
            goferHelper.HandleError(ex.ToString)
        End Try
    End Sub

End Class
