''' <summary>
''' Error notice dialog whose button closes the form, ending HandleError's ShowDialog call.
''' </summary>
Public Class frmErrorDlg

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

End Class
