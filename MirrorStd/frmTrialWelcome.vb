''' <summary>
''' Shown at each start while the program is not activated: it runs as a trial, and this says how
''' many times it has been used. OK goes on to the main window.
''' </summary>
Public Class frmTrialWelcome

    Public numberOfTimesUsed As Integer = 0

    Private Sub frmTrialWelcome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblUses.Text = "You have used this trial " & numberOfTimesUsed & " times."
    End Sub

End Class
