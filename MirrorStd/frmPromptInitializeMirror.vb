Imports Gofer
Imports System.IO

Public Class frmPromptInitializeMirror
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Dim gofer As New GoferTools
    ''' <summary>
    ''' Set this before showing the form, because Load copies it into the caption and the prompt
    ''' text.
    ''' </summary>
    Public mirrorName As String = "Mirror"

    Private Sub frmPromptInitializeMirror_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Try
                ' The whole version is compared: 5.1 and 6.0 qualify, while 5.0 does not. A
                ' .manifest file next to the executable is also required.
                If Environment.OSVersion.Version >= New Version(5, 1) And File.Exists(Application.ExecutablePath & ".manifest") Then
                    Dim i As Integer
                    For i = 0 To Me.Controls.Count - 1

                        ' Matches only controls whose direct base type is ButtonBase, such as
                        ' Button and CheckBox; classes derived from those are skipped.
                        If Me.Controls(i).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase) Then
                            CType(Me.Controls(i), System.Windows.Forms.ButtonBase).FlatStyle = FlatStyle.System
                        End If

                        'style child controls' as well (recursion!)
                        RecursivelyFormatForWinXP(Me.Controls(i))
                    Next
                End If

            Catch ex As Exception
                'there is a possibility in Win95, and the like, that any call to Environment.Version will have a script error
            End Try

            Me.Text = "Initialize " & mirrorName
            lblTop.Text = "The mirror '" & mirrorName & "' must first be initialized before continual sync. reflection will be enabled."
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)
        Dim i As Integer
        Try
            For i = 0 To control.Controls.Count - 1

                If control.Controls(i).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase) Then
                    CType(control.Controls(i), ButtonBase).FlatStyle = FlatStyle.System
                End If

                If control.Controls.Count > 0 Then RecursivelyFormatForWinXP(control.Controls(i))
            Next
        Catch ex As Exception
            'don't do anything here, not necessarily a vital (yet minor) bit of functionality and if the rest fails, let that handle things
        End Try
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Try
            ' Closes the modal dialog with Yes. The No button returns Cancel through its designer
            ' setting, never No.
            Me.DialogResult = DialogResult.Yes
        Catch exc As Exception
            gofer.HandleError(exc.ToString)
        End Try
    End Sub

#End Region

End Class
