Imports Gofer

Partial Public Class frmSelectMirror

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private gofer As New GoferTools

    Public includedMirrorList As New ArrayList
    Public ProfilesNameList As New ArrayList

    Public selectedMirror As Mirror = Nothing

#Region " Load "
    Private Sub frmSelectMirror_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        Try
            ' 5.1 is Windows XP; these calls make the form look pretty in XP; taken from Microsoft site
            Try
                ' The inner Try swallows any error here, so a styling failure never stops the tree
                ' from loading below.
                If (Environment.OSVersion.Version.Major > 5 Or (Environment.OSVersion.Version.Major = 5 And Environment.OSVersion.Version.Minor > 0)) And IO.File.Exists(Application.ExecutablePath + ".manifest") Then
                    ' Only direct children whose immediate base type is ButtonBase get the system
                    ' style, so Button matches but a class derived from Button does not.
                    For i = 0 To Me.Controls.Count - 1
                        ' first change the flatstyle of all the buttons to system
                        If Me.Controls.Item(i).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase) Then CType(Me.Controls.Item(i), System.Windows.Forms.ButtonBase).FlatStyle = System.Windows.Forms.FlatStyle.System
                        ' then change the style of every other control
                        ' use a Sub to recursively get all the controls on the form and corresponding child levels
                        RecursivelyFormatForWinXP(Me.Controls.Item(i))
                    Next i
                End If
            Catch ex As Exception
            End Try

            PopulateMirrorExplorer()

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub

    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)

        Dim i As Integer

        Try

            For i = 0 To control.Controls.Count - 1
                ' first change the flatstyle of all the buttons to system
                If control.Controls.Item(i).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase) Then CType(control.Controls.Item(i), System.Windows.Forms.ButtonBase).FlatStyle = System.Windows.Forms.FlatStyle.System
                ' then change the style of every other control

                If control.Controls.Count > 0 Then
                    RecursivelyFormatForWinXP(control.Controls.Item(i))
                End If

            Next i


        Catch ex As Exception
        End Try

    End Sub


#End Region

#Region " btnOK "
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click


        Try
            If OKToGo() Then
                ' Setting DialogResult closes the modal dialog. btnOK has no DialogResult of its
                ' own, so with no mirror chosen the click leaves the dialog open.
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

#End Region

#Region " OKToGo "
    Private Function OKToGo() As Boolean

        Try
            ' If an error is caught, the function ends without a Return and yields False.
            If selectedMirror Is Nothing Then
                Return False
            End If

            Return True

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function
#End Region

#Region " PopulateMirrorExplorer "
    Private Sub PopulateMirrorExplorer()

        Dim theMirror As Mirror
        Dim profileName As String
        Dim profileNode As TreeNode
        Dim mirrorNode As TreeNode

        Try

            ' EndUpdate sits in Finally so the tree redraws even if filling it fails.
            trvMyMirrors.BeginUpdate()
            ' clear the trv
            trvMyMirrors.Nodes.Clear()

            'add the profile nodes
            For Each profileName In ProfilesNameList
                profileNode = New TreeNode(profileName)
                ' Image 0 marks a profile and image 1 marks a mirror.
                profileNode.ImageIndex = 0
                profileNode.SelectedImageIndex = 0

                ' The tree is Sorted, so nodes show alphabetically whatever the list order.
                trvMyMirrors.Nodes.Add(profileNode)

            Next profileName

            'add the mirror nodes
            With includedMirrorList
                ' A mirror whose ProfileName matches no profile node is not shown, and a profile
                ' with no mirrors still appears.
                For Each theMirror In includedMirrorList
                    For Each profileNode In trvMyMirrors.Nodes
                        If profileNode.Text = theMirror.ProfileName Then
                            ' create new mirror node
                            mirrorNode = New TreeNode(theMirror.Name)
                            mirrorNode.ImageIndex = 1
                            mirrorNode.SelectedImageIndex = 1
                            mirrorNode.Tag = theMirror
                            profileNode.Nodes.Add(mirrorNode)
                            ' If two profiles share a name, only the first one gets the mirrors.
                            Exit For
                        End If
                    Next profileNode
                Next theMirror
            End With


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            trvMyMirrors.EndUpdate()
        End Try

    End Sub

#End Region

#Region " trvMyMirrors_AfterSelect "


    Private Sub trvMyMirrors_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMyMirrors.AfterSelect

        Dim selectedNode As TreeNode

        Try

            If Not e.Node Is Nothing Then
                selectedNode = e.Node

                'there's no reflection node in this form
                ' Profile nodes have no Tag, so selecting one leaves no mirror chosen.
                selectedMirror = Nothing
                If Not selectedNode.Tag Is Nothing Then
                    ' If we have a mirror
                    If selectedNode.Tag.GetType Is GetType(Mirror) Then
                        ' The exact type check skips subclasses of Mirror.
                        selectedMirror = CType(selectedNode.Tag, Mirror)
                    ElseIf selectedNode.Tag.GetType Is GetType(MirrorReflection) Then
                        ' If we have a reflection node
                    End If
                End If

            Else
                ' nothing selected
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

#End Region

End Class
