' A restore-options dialog that trades its settings with the caller through public fields: the
' caller sets them before showing the form, Load copies them into the radio buttons and location
' box, and OK copies the controls back into the same fields. An alternate location is written back
' only after OKToGo confirms the directory exists. promptPaths decides whether choosing the
' original location greys out the absolute/relative path choice. Exceptions in the handlers go to
' gofer.HandleError instead of propagating.
Imports System.Windows.Forms, System.IO

Public Class frmRestore
    Inherits System.Windows.Forms.Form

    Dim gofer As New Gofer.GoferTools

    ''' <summary>
    ''' These fields are written only by btnOK_Click, so closing the dialog any other way leaves the
    ''' caller's values as they were.
    ''' </summary>
    Public restoreToOriginalLocation As Boolean = True
    Public restoreUseAbsolutePaths As Boolean = True
    ''' <summary>
    ''' Holds a RestoreFileOverwriteMethod value. Load checks only DoNotOverwrite and Overwrite, so
    ''' any other value leaves the overwrite buttons in their designer state.
    ''' </summary>
    Public restoreOverwriteMethod As Integer = 0
    ''' <summary>
    ''' Used only when restoreToOriginalLocation is False. Load shows it in txtLocation, and OK
    ''' replaces it with the box contents.
    ''' </summary>
    Public restoreToAnotherLocationPath As String = ""
    Public promptPaths As Boolean = True

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Private Sub frmRestore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Try
                ' Styling runs only when the OS version is 5.1 or later and a .manifest file
                ' sits next to the executable. Any error here is swallowed so the saved options
                ' below still load.
                If Environment.OSVersion.Version >= New Version(5, 1) And System.IO.File.Exists(Application.ExecutablePath & ".manifest") Then
                    ' Use version numbers from
                    ' http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dnwxp/html/windowsxpversion.asp
                    Dim x As Integer
                    ' Only the form's direct children are handled here; deeper controls are
                    ' reached through RecursivelyFormatForWinXP.
                    For x = 0 To Me.Controls.Count - 1
                        ' use for buttons
                        If Me.Controls(x).GetType().BaseType Is GetType(ButtonBase) Then
                            ' The BaseType test matches only controls whose immediate base class
                            ' is ButtonBase, such as Button or RadioButton. A class derived from
                            ' Button would not match.
                            DirectCast(Me.Controls(x), ButtonBase).FlatStyle = FlatStyle.System
                        End If
                        RecursivelyFormatForWinXP(Me.Controls(x))
                    Next
                End If
            Catch ex As Exception
            End Try

            If restoreToOriginalLocation Then
                rbOriginalLoc.Checked = True
            Else
                rbAnotherLoc.Checked = True
                txtLocation.Text = restoreToAnotherLocationPath
            End If

            If restoreUseAbsolutePaths Then
                rbUseAbsolutePaths.Checked = True
            Else
                rbUseRelativePaths.Checked = True
            End If

            ' The designer's Checked on rbOriginalLoc disabled the path-style choices before
            ' promptPaths was set; with promptPaths False they stay enabled.
            If Not promptPaths Then
                rbUseRelativePaths.Enabled = True
                rbUseAbsolutePaths.Enabled = True
            End If

            ' Overwrite selects rbOverwriteIfNewer, the counterpart of the mapping in btnOK_Click.
            If restoreOverwriteMethod = RestoreFileOverwriteMethod.DoNotOverwrite Then
                rbOverwriteNever.Checked = True
            ElseIf restoreOverwriteMethod = RestoreFileOverwriteMethod.Overwrite Then
                rbOverwriteIfNewer.Checked = True
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first, giving every direct ButtonBase subclass the system flat
    ''' style. An exception ends the loop at that level and is swallowed.
    ''' </summary>
    Private Sub RecursivelyFormatForWinXP(ByVal parentControl As Control)
        Try
            ' use for buttons
            Dim x As Integer
            For x = 0 To parentControl.Controls.Count - 1
                ' use for buttons
                If parentControl.Controls(x).GetType().BaseType Is GetType(ButtonBase) Then
                    DirectCast(parentControl.Controls(x), ButtonBase).FlatStyle = FlatStyle.System
                End If
                If parentControl.Controls.Count > 0 Then
                    RecursivelyFormatForWinXP(parentControl.Controls(x))
                End If
            Next
        Catch
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Dim fbd As New FolderBrowserDialog
            If fbd.ShowDialog = DialogResult.OK Then
                txtLocation.Text = fbd.SelectedPath
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' DialogResult is set only when validation passes, so a rejected location keeps the form open
    ''' and leaves the fields unchanged.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If OKToGo() Then
                If rbOriginalLoc.Checked Then
                    restoreToOriginalLocation = True
                Else
                    restoreToOriginalLocation = False
                    ' When the original location is chosen, restoreToAnotherLocationPath keeps its
                    ' earlier value rather than being cleared.
                    restoreToAnotherLocationPath = txtLocation.Text
                End If
                If rbUseAbsolutePaths.Checked Then
                    restoreUseAbsolutePaths = True
                Else
                    restoreUseAbsolutePaths = False
                End If
                If rbOverwriteNever.Checked Then
                    restoreOverwriteMethod = RestoreFileOverwriteMethod.DoNotOverwrite
                Else
                    ' Whenever rbOverwriteNever is not checked, including when rbOverwriteIfNewer
                    ' is checked, the stored method is Overwrite.
                    restoreOverwriteMethod = RestoreFileOverwriteMethod.Overwrite
                End If
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only an alternate location is validated. An empty box or a directory that does not exist
    ''' shows a warning and returns False, while the original location returns True whatever the box
    ''' holds. If HandleError runs, the function ends without a Return and so yields False.
    ''' </summary>
    Private Function OKToGo() As Boolean
        Try
            If rbAnotherLoc.Checked Then
                If txtLocation.Text.Length = 0 Then
                    MessageBox.Show("Select a location for this restore.", "No Location Provided", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                Else
                    If Not IO.Directory.Exists(txtLocation.Text) Then
                        MessageBox.Show("The selected location does not exists. Select a valid location.", "Location Not Valid", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Path-style buttons are toggled only when promptPaths is True. With promptPaths False, both
    ''' stay enabled whichever location is picked.
    ''' </summary>
    Private Sub rbOriginalLoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOriginalLoc.CheckedChanged
        Try
            If promptPaths Then
                If rbOriginalLoc.Checked Then
                    rbUseRelativePaths.Enabled = False
                    rbUseAbsolutePaths.Enabled = False
                Else
                    rbUseRelativePaths.Enabled = True
                    rbUseAbsolutePaths.Enabled = True
                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub
End Class
