Imports System.Collections.Generic
Imports System.Drawing
Imports System.Reflection

''' <summary>
''' The file/folder selector of the mirror settings and frmMain's My Computer explorer, on folders
''' below "/" (src with a.txt and sub/b.txt, src2 with c.txt, docs with one.doc, in a new temp folder
''' whose name holds a capital letter, as typed paths often do).
''' </summary>
Public Class ExplorerTests
    Implements IDisposable

    ''' <summary>
    ''' The folder name takes a fresh GUID in "N" form, 32 hex digits with no dashes. xUnit builds a
    ''' new instance of the class for each test, so each test gets its own tree, and files that one
    ''' test adds, such as z.aaa, never show up in another.
    ''' </summary>
    Private root As String = Path.Combine(Path.GetTempPath(), "Explorer" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Creating src/sub also creates src. The four files hold 1, 2, 3 and 4 characters, so their
    ''' sizes differ from one another.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(root, "src", "sub"))
        Directory.CreateDirectory(Path.Combine(root, "src2"))
        Directory.CreateDirectory(Path.Combine(root, "docs"))
        File.WriteAllText(Path.Combine(root, "src", "a.txt"), "a")
        File.WriteAllText(Path.Combine(root, "src", "sub", "b.txt"), "bb")
        File.WriteAllText(Path.Combine(root, "src2", "c.txt"), "ccc")
        File.WriteAllText(Path.Combine(root, "docs", "one.doc"), "dddd")
    End Sub

    ''' <summary>
    ''' The recursive delete also removes what tests add under root, such as the "original" and
    ''' "relative" destinations and z.aaa.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(root, True)
    End Sub

    ' ---- The selector, opened by the mirror settings' browse button ----

    <Fact()> Public Sub SelectorAddFolderShowsItWithContentsAsIncluded()
        ' Typing the src address and then pressing Up leaves the list showing root, where src is
        ' picked. The count of 4 is src itself plus sub, a.txt and sub/b.txt, so an added folder
        ' brings every file and folder below it.
        Dim atRoot, inSrc As List(Of String)
        Dim mir As Mirror = EditItems(Sub(s)
                                          Address(s.cmbAddress, Path.Combine(root, "src"))
                                          Raise(s.lblMyComputerUp, "OnClick", EventArgs.Empty)
                                          AddFromList(s, "src")
                                          Walk(s.trvSelContent, root)
                                          atRoot = Listed(s.lstSelContent)
                                          Walk(s.trvSelContent, Path.Combine(root, "src"))
                                          inSrc = Listed(s.lstSelContent)
                                          s.btnOK.PerformClick()
                                      End Sub)
        Assert.Equal({"src:Green"}, atRoot)
        Assert.Equal({"sub:Green", "a.txt:Green"}, inSrc)
        Assert.Equal(4, mir.IncludedItems.Count)
    End Sub

    ''' <summary>
    ''' Only the file is included. Its containing folder, docs, becomes the single relative root.
    ''' </summary>
    <Fact()> Public Sub SelectorAddSingleFileGetsItsFolderAsRelativeRoot()
        Dim atRoot As List(Of String)
        Dim mir As Mirror = EditItems(Sub(s)
                                          Address(s.cmbAddress, Path.Combine(root, "docs"))
                                          AddFromList(s, "one.doc")
                                          Walk(s.trvSelContent, Path.Combine(root, "docs"))
                                          atRoot = Listed(s.lstSelContent)
                                          s.btnOK.PerformClick()
                                      End Sub)
        Assert.Equal({"one.doc:Green"}, atRoot)
        Assert.Equal({Path.Combine(root, "docs", "one.doc")}, ToList(mir.IncludedItems.Keys))
        Assert.Equal({Path.Combine(root, "docs")}, ToList(mir.RelativePaths.Keys))
    End Sub

    ''' <summary>
    ''' After the removal, the tree is walked to root again so that the content list is rebuilt from
    ''' the mirror's remaining items.
    ''' </summary>
    <Fact()> Public Sub SelectorRemoveFolderKeepsNeighbourAndDropsItsRelativeRoot()
        Dim atRoot As List(Of String)
        Dim mir As Mirror = EditItems(Sub(s)
                                          Address(s.cmbAddress, root)
                                          AddFromList(s, "src")
                                          AddFromList(s, "src2")
                                          Walk(s.trvSelContent, root)
                                          s.lstSelContent.FindItemWithText("src").Selected = True
                                          s.btnRemoveContent.PerformClick()
                                          Walk(s.trvSelContent, root)
                                          atRoot = Listed(s.lstSelContent)
                                          s.btnOK.PerformClick()
                                      End Sub)
        Assert.Equal({"src2:Green"}, atRoot)
        Assert.Equal({Path.Combine(root, "src2"), Path.Combine(root, "src2", "c.txt")}, ToList(mir.IncludedItems.Keys))
        Assert.Equal({Path.Combine(root, "src2")}, ToList(mir.RelativePaths.Keys))
    End Sub

    ''' <summary>Needs issue 4's fix of Mirror.vb for paths with no drive letter.</summary>
    <Fact()> Public Sub NewMirrorReflectsExactlyTheIncludedItemsInBothLayouts()
        ' The loop body runs twice, first with absolute backup paths and then with relative ones.
        ' Each pass creates a new mirror in the first profile.
        Dim main As frmMain = StartFresh()
        Try
            For Each relative As Boolean In {False, True}
                Dim dest As String = Path.Combine(root, If(relative, "relative", "original"))
                Directory.CreateDirectory(dest)
                ' The three handlers are given in the order their dialogs open: the new-mirror
                ' form, then the mirror settings, whose browse button opens the file/folder
                ' selector.
                Run(Sub() main.mnuFileNewMirror.PerformClick(),
                    Later(Sub(f)
                              Dim newMirror As frmNewMirror = CType(f, frmNewMirror)
                              newMirror.txtName.Text = Path.GetFileName(dest)
                              newMirror.txtLocation.Text = root & "/"
                              newMirror.btnOK.PerformClick()
                          End Sub),
                    Later(Sub(f)
                              Dim settings As frmMirrorSettings = CType(f, frmMirrorSettings)
                              settings.txtPathDest.Text = dest
                              ' Both radio buttons are set explicitly, so the chosen layout does
                              ' not depend on which button the form checks by default.
                              settings.rbBackPathsRelative.Checked = relative
                              settings.rbBackupPathsAbsolute.Checked = Not relative
                              settings.btnBrowseSource.PerformClick()
                              settings.btnOK.PerformClick()
                          End Sub),
                    Later(Sub(f)
                        Dim s As frmFileFolderSelector = CType(f, frmFileFolderSelector)
                        Address(s.cmbAddress, root)
                        AddFromList(s, "src")
                        Address(s.cmbAddress, Path.Combine(root, "docs"))
                        AddFromList(s, "one.doc")
                        s.btnOK.PerformClick()
                    End Sub))
                ' A failure caught inside any of the three dialogs is rethrown here, before the
                ' tree is read.
                Check()
                Dim profile As TreeNode = main.trvMyMirrors.Nodes(0)
                ' The new mirror is taken as the last node of the first profile, and the Mirror
                ' object is read from that node's Tag.
                Dim mir As Mirror = CType(profile.Nodes(profile.Nodes.Count - 1).Tag, Mirror)
                Run(Sub()
                        main.mnuTasksReflectNow.PerformClick()
                        ' The wait polls for up to 120 seconds until the mirror's tree node gains
                        ' children, which is taken as the sign that reflecting has finished.
                        ' DoEvents keeps the form's messages flowing while the test waits.
                        Dim until As DateTime = DateTime.Now.AddSeconds(120)
                        While mir.myTreeNode.Nodes.Count = 0 AndAlso DateTime.Now < until
                            Application.DoEvents()
                            Threading.Thread.Sleep(50)
                        End While
                    End Sub)
                Dim copied As New List(Of String)
                For Each f As String In Directory.GetFiles(dest, "*", SearchOption.AllDirectories)
                    ' Each path loses the prefix of the single folder that the reflect created
                    ' under dest, plus its separator. In the relative layout, for example, this
                    ' leaves "docs/one.doc".
                    copied.Add(f.Substring(Directory.GetDirectories(dest)(0).Length + 1))
                Next
                ' Sorting fixes the order, so docs comes before src, and src/a.txt comes before
                ' src/sub/b.txt.
                copied.Sort()
                If relative Then
                    Assert.Equal({"docs/one.doc", "src/a.txt", "src/sub/b.txt"}, copied)
                Else
                    Assert.Equal(3, copied.Count)
                    ' In the absolute layout, the full source path is rebuilt below the top folder
                    ' without its leading "/", so only the tail of each path is compared.
                    Assert.EndsWith(root.TrimStart("/"c) & "/docs/one.doc", copied(0))
                    Assert.EndsWith(root.TrimStart("/"c) & "/src/a.txt", copied(1))
                    Assert.EndsWith(root.TrimStart("/"c) & "/src/sub/b.txt", copied(2))
                End If
            Next
            ' The info popup slides in and out on a thread of its own for about six seconds.
            Run(Sub()
                    ' Pumping messages for eight seconds outlasts the popup, so its thread is done
                    ' before the error text is read and the form is quit.
                    Dim until As DateTime = DateTime.Now.AddSeconds(8)
                    While DateTime.Now < until
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    End While
                End Sub)
            Assert.Equal("", Errors())
        Finally
            ' Quitting sits in Finally, so the main form is shut down even when an assertion
            ' fails.
            Quit(main)
        End Try
    End Sub

    ' ---- frmMain's My Computer explorer, shown by its toolbar toggle ----

    <Fact()> Public Sub ExplorerToggleListsDrivesAndSpecialFolders()
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub() ToggleExplorer(main))
            Dim roots As New List(Of String)
            For Each n As TreeNode In main.trvMyComputer.Nodes
                roots.Add(n.Text)
            Next
            Assert.True(main.PanelMyComputer.Visible)
            ' The first two root nodes are the special folders, whose texts begin with a space.
            ' "/" must appear somewhere among the roots.
            Assert.Equal({" Desktop", " My Documents"}, roots.GetRange(0, 2))
            Assert.Contains("/", roots)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub ExplorerExpandAndSelectFolderListsItsFiles()
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub() ToggleExplorer(main))
            Dim shown As List(Of String) = Nothing
            Run(Sub()
                    ' The walk starts at the "/" node and goes down one folder at a time. The list
                    ' is read inside the same Run call.
                    Walk(main.trvMyComputer, Path.Combine(root, "src"))
                    shown = Names(main.lstMyComputer)
                End Sub)
            Assert.Equal({"sub", "a.txt"}, shown)
            ' Selecting a folder in the tree also writes its full path into the address box.
            Assert.Equal(Path.Combine(root, "src"), main.cmbAddress.Text)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub ExplorerTypedAddressSelectsFolderAndUpGoesToParent()
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub() ToggleExplorer(main))
            Dim typed, up As String
            Dim shown As List(Of String) = Nothing
            Run(Sub()
                    Address(main.cmbAddress, Path.Combine(root, "src"))
                    ' The selected node's Tag holds a DirectoryInfo, so FullName shows which
                    ' folder the typed address selected.
                    typed = CType(main.trvMyComputer.SelectedNode.Tag, DirectoryInfo).FullName
                    shown = Names(main.lstMyComputer)
                    Raise(main.lblMyComputerUp, "OnClick", EventArgs.Empty)
                    up = CType(main.trvMyComputer.SelectedNode.Tag, DirectoryInfo).FullName
                End Sub)
            Assert.Equal(Path.Combine(root, "src"), typed)
            Assert.Equal({"sub", "a.txt"}, shown)
            ' Up selects the parent of src, and the address box follows the selection.
            Assert.Equal(root, up)
            Assert.Equal(root, main.cmbAddress.Text)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub ExplorerColumnClickSortsByThatColumn()
        ' The empty z.aaa file is written before the main form starts, so it is present when src2
        ' is listed.
        File.WriteAllText(Path.Combine(root, "src2", "z.aaa"), "")
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub() ToggleExplorer(main))
            Dim byName, byType As List(Of String)
            Run(Sub()
                    Walk(main.trvMyComputer, Path.Combine(root, "src2"))
                    byName = Names(main.lstMyComputer)
                    ' Clicking column 2 sorts the list by type, so ".aaa" comes before ".txt" and
                    ' the order by name is reversed.
                    Raise(main.lstMyComputer, "OnColumnClick", New ColumnClickEventArgs(2))
                    byType = Names(main.lstMyComputer)
                End Sub)
            Assert.Equal({"c.txt", "z.aaa"}, byName)
            Assert.Equal({"z.aaa", "c.txt"}, byType)
        Finally
            Quit(main)
        End Try
    End Sub

    ' ---- helpers ----

    ''' <summary>Opens the selector through the mirror settings' browse button, then closes the settings.</summary>
    Private Function EditItems(ByVal act As Action(Of frmFileFolderSelector)) As Mirror
        ' The settings form gets this Mirror to edit, and the test reads the same object
        ' afterwards to see what the selector changed.
        Dim mir As New Mirror()
        Run(Sub()
                Dim settings As New frmMirrorSettings()
                settings.mirrorToEdit = mir
                settings.showTab = 1
                settings.ShowDialog()
            End Sub,
            Later(Sub(f)
                      ' The browse button opens the selector. Closing the settings form afterwards
                      ' lets its ShowDialog return, so Run can finish.
                      CType(f, frmMirrorSettings).btnBrowseSource.PerformClick()
                      f.Close()
                  End Sub),
            Later(Sub(f) act(CType(f, frmFileFolderSelector))))
        Check()
        ' Each recorded dialog entry is cut at its first ":", and the part before it is compared
        ' with the form class names, checking that exactly these two dialogs opened, in this
        ' order.
        Assert.Equal({"frmMirrorSettings", "frmFileFolderSelector"}, Dialogs.ConvertAll(Function(d) d.Split(":"c)(0)))
        Return mir
    End Function

    ''' <summary>A handler that works the dialog from its own message loop, so the boxes it opens are answered too.</summary>
    ''' A failure closes the dialog and is thrown again by Check.
    Private Function Later(ByVal act As Action(Of Form)) As Action(Of Form)
        ' BeginInvoke posts the action to the form's message queue, so it runs once the dialog's
        ' own loop is pumping, not before the form is shown.
        Return Sub(f) f.BeginInvoke(New MethodInvoker(Sub()
                                                          Try
                                                              act(f)
                                                          Catch ex As Exception
                                                              ' Closing the form lets its ShowDialog return
                                                              ' instead of leaving the test waiting. The stored
                                                              ' exception is rethrown later by Check.
                                                              failure = ex
                                                              f.Close()
                                                          End Try
                                                      End Sub))
    End Function

    ''' <summary>
    ''' The failure field is shared by every handler that Later builds, and Check is the only place
    ''' that reads it.
    ''' </summary>
    Private failure As Exception

    Private Sub Check()
        ' The original exception is kept as the inner exception, so its message and stack are not
        ' lost.
        If failure IsNot Nothing Then Throw New Exception("In a dialog", failure)
    End Sub

    ''' <summary>Types a path in an address box and presses Enter.</summary>
    Private Sub Address(ByVal box As ComboBox, ByVal target As String)
        box.Text = target
        ' The key-down event with Enter goes through the box's protected handler, as a keypress
        ' would, so the form navigates to the typed path.
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>Selects an item of the selector's computer list by name and presses Add.</summary>
    Private Sub AddFromList(ByVal s As frmFileFolderSelector, ByVal name As String)
        ' Clearing the selection first makes Add act only on the named item, not on items left
        ' selected by an earlier call.
        s.lstMyComputer.SelectedItems.Clear()
        s.lstMyComputer.FindItemWithText(name).Selected = True
        s.btnAddContent.PerformClick()
    End Sub

    ''' <summary>Selects the tree's "/" node, then expands and selects each folder of target below it, as a user clicks down.</summary>
    Private Function Walk(ByVal tree As TreeView, ByVal target As String) As TreeNode
        Dim node As TreeNode = Nothing
        For Each n As TreeNode In tree.Nodes
            ' The loop picks the last root node whose text is exactly "/".
            If n.Text = "/" Then node = n
        Next
        tree.SelectedNode = node
        ' Splitting an absolute path on "/" gives an empty first part: "/a/b" splits into "", "a"
        ' and "b". Empty parts are skipped. A name that no child matches leaves node Nothing, so
        ' the next Expand throws.
        For Each part As String In target.Split("/"c)
            If part = "" Then Continue For
            node.Expand()
            Dim child As TreeNode = Nothing
            For Each n As TreeNode In node.Nodes
                If n.Text = part Then child = n
            Next
            node = child
            tree.SelectedNode = node
        Next
        Return node
    End Function

    ''' <summary>The list's rows in order, as "name:colour".</summary>
    Private Function Listed(ByVal list As ListView) As List(Of String)
        Dim rows As New List(Of String)
        For Each item As ListViewItem In list.Items
            ' ForeColor.Name gives a known colour's name, such as "Green", which the assertions
            ' compare against.
            rows.Add(item.Text & ":" & item.ForeColor.Name)
        Next
        Return rows
    End Function

    Private Function Names(ByVal list As ListView) As List(Of String)
        Dim rows As New List(Of String)
        For Each item As ListViewItem In list.Items
            rows.Add(item.Text)
        Next
        Return rows
    End Function

    Private Function ToList(ByVal keys As ICollection) As List(Of String)
        Dim result As New List(Of String)
        For Each k As String In keys
            result.Add(k)
        Next
        ' Sorting the keys makes the comparison independent of the order in which the collection
        ' returns them.
        result.Sort()
        Return result
    End Function

    ''' <summary>Raises a control's event as Windows Forms does, through its protected On... method.</summary>

End Class
