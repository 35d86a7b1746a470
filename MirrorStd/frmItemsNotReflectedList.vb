''' <summary>
''' Lists the paths that a reflection could not copy (MirrorReflection.ItemsNotCopied), which the
''' caller hands in through itemList before it shows the form.
''' </summary>
Public Class frmItemsNotReflectedList

    Public itemList As ArrayList = Nothing

    Private Sub frmItemsNotReflectedList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not itemList Is Nothing Then
            For Each item As String In itemList
                lstItems.Items.Add(item)
            Next
        End If
    End Sub

End Class
