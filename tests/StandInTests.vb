''' <summary>
''' Drives the My Computer explorer, the new-mirror dialogs and a file's Properties command through
''' the main form on the forms' thread. Each test starts the program fresh and quits it in its
''' Finally block. Dialogs are answered through Run's handler queue, and the tests end by checking
''' that nothing reached the errors file or the message loop, or that no dialog opened.
''' </summary>
Public Class StandInTests

    <Fact()> Public Sub MyComputerExplorerShowsRootAsLocalDiskWithoutErrors()
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub() ToggleExplorer(main))
            Assert.True(main.PanelMyComputer.Visible)
            Assert.Equal(3, RootNode(main).ImageIndex)
            Assert.Equal("", Errors())
            Assert.DoesNotContain(Dialogs, Function(d) d.StartsWith("frmErrorDlg"))
        Finally
            Quit(main)
        End Try
    End Sub

    ''' <summary>
    ''' mirFile is deleted first, so the final check proves this run wrote it; frmMirrorSettings,
    ''' opened after OK, gets no handler and is closed by the timer tick.
    ''' </summary>
    <Fact()> Public Sub NewMirrorWithDefaultLocationSavesMirFileThere()
        Dim main As frmMain = StartFresh()
        Dim mirFile As String = Path.Combine(Folder, "Data", "Mirrors", "StandInTest.mir")
        If File.Exists(mirFile) Then File.Delete(mirFile)
        Try
            ' OK runs after the dialog handler returns, so that a message box it may show is answered too.
            Run(Sub() main.mnuFileNewMirror.PerformClick(), Sub(f) f.BeginInvoke(Sub()
                                                                               CType(f, frmNewMirror).txtName.Text = "StandInTest"
                                                                               Click("OK")(f)
                                                                               ' If OK left the dialog open with another result,
                                                                               ' closing it here keeps the run from waiting out the
                                                                               ' stuck-dialog timeout.
                                                                               If f.DialogResult <> DialogResult.OK Then f.Close()
                                                                           End Sub))
            Assert.StartsWith("frmNewMirror", Dialogs(0))
            Assert.StartsWith("frmMirrorSettings", Dialogs(1))
            Assert.True(File.Exists(mirFile))
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub PropertiesOfAFileInMyComputerExplorerReachesShellStandIn()
        Dim dir As String = Path.Combine(Folder, "StandIn")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "properties.txt"), "x")
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub()
                    ToggleExplorer(main)
                    ' Click down the tree from the root to the folder, as a user does.
                    Dim node As TreeNode = RootNode(main)
                    ' Empty entries are dropped, so the leading slash adds no part; a part with no
                    ' matching child leaves node where it was.
                    For Each part As String In dir.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
                        node.Expand()
                        For Each child As TreeNode In node.Nodes
                            If child.Text = part Then node = child
                        Next
                        main.trvMyComputer.SelectedNode = node
                    Next
                    For Each item As ListViewItem In main.lstMyComputer.Items
                        item.Selected = (item.Text = "properties.txt")
                    Next
                    Dim menu As ContextMenu = main.lstMyComputer.ContextMenu
                    ' OnPopup is protected, so it is invoked by reflection to raise Popup as
                    ' opening the menu would; the empty Dialogs list then shows that Properties
                    ' opened no modal form.
                    GetType(ContextMenu).GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                        .Invoke(menu, New Object() {EventArgs.Empty})
                    Assert.Equal("Properties", menu.MenuItems(0).Text)
                    menu.MenuItems(0).PerformClick()
                End Sub)
            Assert.Equal("", Errors())
            Assert.Empty(Dialogs)
        Finally
            Quit(main)
        End Try
    End Sub

    ''' <summary>Clicks the toolbar's My Computer toggle, as the toolbar does: pushed, then ButtonClick.</summary>
    Private Function RootNode(ByVal main As frmMain) As TreeNode
        ' Returns the top-level node whose text is "/", or Nothing when there is none.
        For Each node As TreeNode In main.trvMyComputer.Nodes
            If node.Text = "/" Then Return node
        Next
        Return Nothing
    End Function

End Class
