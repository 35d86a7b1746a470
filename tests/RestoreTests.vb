Imports System.Reflection

''' <summary>
''' Restore, the reflection view, drag-copy, archive and Write to CD, on a reflection of folders
''' with no drive letter: root/src (a.txt, sub/b.txt) and its sibling root/src2 (c.txt).
''' </summary>
Public Class RestoreTests

    ''' <summary>
    ''' Temporary folder of the current test, set anew by MakeReflection from a fresh GUID; Src
    ''' builds paths under it and each test deletes it in Finally. It is absolute with no trailing
    ''' separator, so it can be appended to another folder.
    ''' </summary>
    Private root As String

    ''' <summary>
    ''' The first restore goes to the original location, keeping paths and never overwriting:
    ''' deleted b.txt and c.txt return while edited a.txt keeps its text. The second passes True for
    ''' overwrite, which checks the if-newer option, and a.txt is expected to hold its reflected
    ''' text again.
    ''' </summary>
    <Fact()> Public Sub RestoreFullToOriginalLocationNeverThenOverwrite()
        Dim main As frmMain = StartFresh()
        Try
            MakeReflection(main)
            File.Delete(Src("src/sub/b.txt"))
            File.Delete(Src("src2/c.txt"))
            File.WriteAllText(Src("src/a.txt"), "changed")
            Run(Sub() main.mnuTasksRestoreFull.PerformClick(), Answer(True, True, False, ""))
            Assert.Equal("b", File.ReadAllText(Src("src/sub/b.txt")))
            Assert.Equal("c", File.ReadAllText(Src("src2/c.txt")))
            Assert.Equal("changed", File.ReadAllText(Src("src/a.txt")))
            Run(Sub() main.mnuTasksRestoreFull.PerformClick(), Answer(True, True, True, ""))
            Assert.Equal("a", File.ReadAllText(Src("src/a.txt")))
            Assert.Equal("", Errors())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' A folder with no drive letter lies on the root drive, which has no letter to keep as a
    ' folder: original and drive-relative paths both give <out>/<path without the root>.
    <Fact()> Public Sub RestoreFullToAnotherFolderOriginalAndRelativePathsKeepsSiblings()
        Dim main As frmMain = StartFresh()
        Try
            MakeReflection(main)
            ' Each path style restores into its own folder (outTrue, outFalse), so the second pass
            ' cannot find files left by the first.
            For Each keepPaths As Boolean In New Boolean() {True, False}
                Dim out As String = Src("out" & keepPaths.ToString)
                Directory.CreateDirectory(out)
                Run(Sub() main.mnuTasksRestoreFull.PerformClick(), Answer(False, keepPaths, False, out))
                ' With root /tmp/r and out /tmp/r/outTrue, a.txt is expected at
                ' /tmp/r/outTrue/tmp/r/src/a.txt for either style.
                Dim inOut As String = out & root
                Assert.Equal("a", File.ReadAllText(inOut & "/src/a.txt"))
                Assert.Equal("b", File.ReadAllText(inOut & "/src/sub/b.txt"))
                Assert.Equal("c", File.ReadAllText(inOut & "/src2/c.txt"))
            Next
            Assert.Equal("", Errors())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ''' <summary>
    ''' The tree shows src2 beside src and sub inside it; the list shows only src's own entries, sub
    ''' and a.txt, not b.txt from the subfolder.
    ''' </summary>
    <Fact()> Public Sub ReflectionViewShowsFoldersNestedAndFilesWithSizeAndDate()
        Dim main As frmMain = StartFresh()
        Try
            MakeReflection(main)
            Dim srcNode As TreeNode = Nothing
            Run(Sub() srcNode = Navigate(main, Src("src")))
            Assert.Equal(root & "/src", CStr(srcNode.Tag))
            Assert.Equal("src2", srcNode.NextNode.Text)
            Assert.Equal("sub", srcNode.Nodes(0).Text)
            Dim rows As New Hashtable
            For Each item As ListViewItem In main.lstReflecExpl.Items
                rows(item.Text) = item
            Next
            Assert.Equal("Folder", rows("sub").SubItems(2).Text)
            ' a.txt holds the single character "a", written as one byte by File.WriteAllText,
            ' hence "1 Bytes".
            Assert.Equal("1 Bytes", rows("a.txt").SubItems(1).Text)
            Assert.Equal(New FileInfo(Src("src/a.txt")).LastWriteTime.ToString, rows("a.txt").SubItems(3).Text)
            ' Rows are keyed by text, so this count shows that no other row, such as b.txt, is
            ' listed.
            Assert.Equal(2, rows.Count)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all three sources, restores folder src from the tree (a.txt and sub/b.txt return,
    ''' c.txt in sibling src2 does not), then restores file a.txt alone from the list into another
    ''' folder with relative paths.
    ''' </summary>
    <Fact()> Public Sub RestoreMeOnFolderRestoresOnlyItAndOnFileOnlyThatFile()
        Dim main As frmMain = StartFresh()
        Try
            MakeReflection(main)
            File.Delete(Src("src/a.txt"))
            File.Delete(Src("src/sub/b.txt"))
            File.Delete(Src("src2/c.txt"))
            ' Right click on the folder "src" in the tree, then "Restore Me"
            Run(Sub()
                    Dim node As TreeNode = Navigate(main, Src("src"))
                    Dim at As Drawing.Rectangle = node.Bounds
                    ' The press lands two pixels inside the node's bounds so the hit test finds
                    ' src; the private handlers are invoked by name, and the popup handler runs
                    ' before item 0 is clicked, as when the menu opens.
                    CallPrivate(main, "trvReflecExpl_MouseDown", main.trvReflecExpl, New MouseEventArgs(MouseButtons.Right, 1, at.X + 2, at.Y + 2, 0))
                    CallPrivate(main, "conMenuReflectionsTreeView_Popup", main.trvReflecExpl.ContextMenu, EventArgs.Empty)
                    main.trvReflecExpl.ContextMenu.MenuItems(0).PerformClick()
                End Sub, Answer(True, True, False, ""))
            Assert.True(File.Exists(Src("src/a.txt")))
            Assert.True(File.Exists(Src("src/sub/b.txt")))
            Assert.False(File.Exists(Src("src2/c.txt")))
            ' Right click on the file a.txt in the list, then "Restore Me" to another folder
            Dim out As String = Src("out")
            Directory.CreateDirectory(out)
            Run(Sub()
                    Navigate(main, Src("src"))
                    For Each item As ListViewItem In main.lstReflecExpl.Items
                        item.Selected = (item.Text = "a.txt")
                    Next
                    CallPrivate(main, "conMenuReflectionsListView_Popup", main.lstReflecExpl.ContextMenu, EventArgs.Empty)
                    main.lstReflecExpl.ContextMenu.MenuItems(0).PerformClick()
                End Sub, Answer(False, False, False, out))
            ' The arrays are compared element by element, so this also proves nothing else was
            ' written anywhere under out.
            Assert.Equal(New String() {out & "/src/a.txt"}, Directory.GetFiles(out, "*", SearchOption.AllDirectories))
            Assert.Equal("", Errors())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' Restore Me on the drive offers the path styles; a file that cannot be written (a full disk,
    ' here a link to /dev/full) is reported, and the other files are restored.
    <Fact()> Public Sub RestoreMeOnDriveOffersPathStylesAndReportsAFileItCannotWrite()
        Dim main As frmMain = StartFresh()
        Try
            MakeReflection(main)
            File.Delete(Src("src/a.txt"))
            File.Delete(Src("src/sub/b.txt"))
            ' WaitForExit makes sure the link exists before the restore starts; a write through it
            ' to /dev/full fails for lack of space, which surfaces as an IOException.
            Process.Start("ln", "-s /dev/full " & Src("src/a.txt")).WaitForExit()
            Dim pathStylesEnabled As Boolean = False
            Run(Sub()
                    Dim node As TreeNode = main.trvReflecExpl.Nodes(0)
                    main.trvReflecExpl.SelectedNode = node
                    CallPrivate(main, "trvReflecExpl_MouseDown", main.trvReflecExpl, New MouseEventArgs(MouseButtons.Right, 1, node.Bounds.X + 2, node.Bounds.Y + 2, 0))
                    CallPrivate(main, "conMenuReflectionsTreeView_Popup", main.trvReflecExpl.ContextMenu, EventArgs.Empty)
                    main.trvReflecExpl.ContextMenu.MenuItems(0).PerformClick()
                End Sub, Sub(f)
                             ' The handler reads whether the relative-paths option is enabled
                             ' before Answer changes the dialog, then hands the form to Answer to
                             ' fill in and click OK.
                             pathStylesEnabled = CType(f, frmRestore).rbUseRelativePaths.Enabled
                             Answer(True, True, True, "")(f)
                         End Sub)
            Assert.True(pathStylesEnabled)
            Assert.Equal("b", File.ReadAllText(Src("src/sub/b.txt")))
            ' b.txt above shows the restore went on past the failed write, which was recorded in
            ' the errors file or the loop errors.
            Assert.Contains("IOException", Errors())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the My Computer pane and adds a hand-made node for folder out as the selected drop
    ''' target. The first drop carries the src tree node and copies the folder with its subfolder;
    ''' the second carries an empty string while only a.txt is selected, and a.txt is expected
    ''' directly in out.
    ''' </summary>
    <Fact()> Public Sub DragFolderAndFileOntoMyComputerFolderCopiesThem()
        Dim main As frmMain = StartFresh()
        Try
            MakeReflection(main)
            Dim out As String = Src("out")
            Directory.CreateDirectory(out)
            Run(Sub()
                    main.mainToolBar.tlbToggleMyComputerExplorer.Pushed = False
                    CallPrivate(main, "ShowMyComputerExplorer", True)
                    Dim target As New TreeNode("out")
                    target.Tag = New DirectoryInfo(out)
                    main.trvMyComputer.Nodes.Add(target)
                    main.trvMyComputer.SelectedNode = target
                    Dim srcNode As TreeNode = Navigate(main, Src("src"))
                    Drop(main, srcNode)
                    For Each item As ListViewItem In main.lstReflecExpl.Items
                        item.Selected = (item.Text = "a.txt")
                    Next
                    Drop(main, "")
                End Sub)
            Assert.Equal("a", File.ReadAllText(out & "/src/a.txt"))
            Assert.Equal("b", File.ReadAllText(out & "/src/sub/b.txt"))
            Assert.Equal("a", File.ReadAllText(out & "/a.txt"))
            ' Three files in all, so c.txt of src2 was not copied.
            Assert.Equal(3, Directory.GetFiles(out, "*", SearchOption.AllDirectories).Length)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ''' <summary>
    ''' Archives the reflection, checks the zip, restarts from the saved settings, unarchives
    ''' through the same command, then restores from the unarchived folder.
    ''' </summary>
    <Fact()> Public Sub ArchiveThenRetrieveAfterRestartThenRestore()
        Dim main As frmMain = StartFresh()
        Try
            Dim refl As MirrorReflection = MakeReflection(main)
            ' BackupLocation ends in a separator; trimming it gives the folder path, and the
            ' archive is expected beside it with ".zip" added.
            Dim folder As String = refl.BackupLocation.TrimEnd("/"c)
            Run(Sub() CallPrivate(main, "ContextMenuReflectionArchive", Nothing, EventArgs.Empty))
            Assert.False(Directory.Exists(folder))
            Assert.True(refl.Archived)
            Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(folder & ".zip")
                For Each entry As ICSharpCode.SharpZipLib.Zip.ZipEntry In zip
                    Assert.StartsWith("M (1)/", entry.Name)
                Next
            End Using
            ' File > Exit saves the mirror; the next start reads it back, archived
            Quit(main)
            ' Start keeps settings.dat, unlike StartFresh, so the mirror saved on exit is loaded
            ' again.
            main = Start()
            Run(Sub()
                    main.trvMyMirrors.SelectedNode = main.trvMyMirrors.Nodes(0).Nodes(0).Nodes(0)
                    ' On an archived reflection this command asks whether to unarchive, which
                    ' Click("Yes") answers.
                    CallPrivate(main, "ContextMenuReflectionArchive", Nothing, EventArgs.Empty)
                End Sub, Click("Yes"))
            Assert.Contains("Unarchive Reflection", String.Join(",", Dialogs))
            Assert.Equal("b", File.ReadAllText(folder & root & "/src/sub/b.txt"))
            File.Delete(Src("src/sub/b.txt"))
            Run(Sub() main.mnuTasksRestoreFull.PerformClick(), Answer(True, True, False, ""))
            Assert.Equal("b", File.ReadAllText(Src("src/sub/b.txt")))
            Assert.Equal("", Errors())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' A file of the reflection that another program holds open cannot be read: no archive is made,
    ' and the reflection stays a folder with all its files.
    <Fact()> Public Sub ArchiveWithAFileHeldOpenKeepsTheFolder()
        Dim main As frmMain = StartFresh()
        Try
            Dim refl As MirrorReflection = MakeReflection(main)
            Dim held As String = refl.BackupLocation.TrimEnd("/"c) & root & "/src/sub/b.txt"
            ' The lock is held across the whole archive attempt and released before the file is
            ' read below.
            Using New FileStream(held, FileMode.Open, FileAccess.Read, FileShare.None)
                Run(Sub() CallPrivate(main, "ContextMenuReflectionArchive", Nothing, EventArgs.Empty))
            End Using
            Assert.False(refl.Archived)
            Assert.Equal("b", File.ReadAllText(held))
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub ItemsNotReflectedLinkListsThem()
        Dim main As frmMain = StartFresh()
        Try
            ' locked.txt is only recorded as not copied and never created; the handler collects
            ' the listed items and closes the dialog so Run can return.
            MakeReflection(main, "src/locked.txt")
            Dim listed As New ArrayList
            Run(Sub() CallPrivate(main, "lnkSelReflecListOfItemsNotReflected_LinkClicked", Nothing, Nothing),
                Sub(f)
                    listed.AddRange(CType(f, frmItemsNotReflectedList).lstItems.Items)
                    f.Close()
                End Sub)
            Assert.True(main.lnkSelReflecListOfItemsNotReflected.Visible)
            Assert.Equal(New Object() {root & "/src/locked.txt"}, listed.ToArray())
        Finally
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub WriteToCDCopiesReflectionIntoCDBurningFolder()
        Dim main As frmMain = StartFresh()
        ' CreateSubKey opens the key or creates it; the old value is kept so Finally can restore
        ' it, or delete the value if there was none, without throwing when absent.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
        Dim before As Object = key.GetValue("CD Burning")
        Try
            MakeReflection(main)
            Dim cd As String = Src("cd")
            Directory.CreateDirectory(cd)
            key.SetValue("CD Burning", cd)
            Run(Sub() CallPrivate(main, "ContextMenuReflectionWriteToCD", Nothing, EventArgs.Empty))
            Assert.Equal("b", File.ReadAllText(cd & "/M (1)" & root & "/src/sub/b.txt"))
            Assert.Equal("c", File.ReadAllText(cd & "/M (1)" & root & "/src2/c.txt"))
            Assert.Equal("", Errors())
        Finally
            If before Is Nothing Then key.DeleteValue("CD Burning", False) Else key.SetValue("CD Burning", before)
            Quit(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the sources and a reflection of them laid out as Reflect Now lays out original paths,
    ''' "dest/M (1)/path without the root/" (a folder ending in a separator), and adds it to a new
    ''' mirror in the tree, as the program registers them; then selects the reflection.
    ''' </summary>
    Private Function MakeReflection(ByVal main As frmMain, ByVal ParamArray notCopied() As String) As MirrorReflection
        ' A new root on each call gives each test its own sources and reflection; Src is usable
        ' only after this line.
        root = Path.Combine(Path.GetTempPath(), "i5-" & Guid.NewGuid().ToString("N"))
        Dim refl As New MirrorReflection
        Dim mir As New Mirror
        Dim reflDir As String = root & "/dest/M (1)\"
        ' Each pair is a source folder and the text of its one file named after that text: src
        ' holds a.txt with "a", src/sub holds b.txt with "b", src2 holds c.txt with "c".
        For Each pair As String() In New String()() {New String() {"src", "a"}, New String() {"src/sub", "b"}, New String() {"src2", "c"}}
            Dim mDir As New MirrorDirInfo
            mDir.srcDirPath = root & "/" & pair(0)
            ' With root /tmp/r, source /tmp/r/src maps to /tmp/r/dest/M (1), a separator, then
            ' tmp/r/src and a closing separator.
            mDir.info = New DirectoryInfo(reflDir & mDir.srcDirPath.TrimStart("/"c) & "\")
            mDir.info.Create()
            Directory.CreateDirectory(mDir.srcDirPath)
            File.WriteAllText(mDir.srcDirPath & "/" & pair(1) & ".txt", pair(1))
            ' FullName ends in a separator, so the file name is appended directly; the copy is
            ' registered under its reflection path both in the folder's files and in the
            ' reflection.
            Dim copy As FileInfo = New FileInfo(mDir.srcDirPath & "/" & pair(1) & ".txt").CopyTo(mDir.info.FullName & pair(1) & ".txt")
            mDir.files.Add(copy.FullName, copy)
            refl.AddFile(copy)
            refl.Directories.Add(mDir.info.FullName, mDir)
        Next
        For Each item As String In notCopied
            refl.AddItemNotCopied(Src(item))
        Next
        Run(Sub()
                mir.frm = main
                mir.Name = "M"
                mir.ProfileName = "Default"
                mir.DestinationPath = root & "/dest"
                refl.BackupLocation = New DirectoryInfo(reflDir).FullName
                refl.Name = "M (1)"
                refl.BackupDate = DateTime.Now
                refl.myMirror = mir
                refl.frm = main
                mir.AddReflection(refl)
                refl.SetAllDrivesUsedInReflection()
                ' The mirror is saved to root/M.mir, which a restart loads, and added to the
                ' settings read from a private field; settings is late bound, so
                ' IncludedMirrorList is resolved at run time.
                main.mirFileMan.SaveMirrorAs(mir, root & "/M.mir")
                Dim settings As Object = GetType(frmMain).GetField("programSettings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main)
                settings.IncludedMirrorList.Add(mir)
                ' The tree is rebuilt after the mirror joins the list, and only then is the
                ' reflection's node selected for the commands the tests use.
                CallPrivate(main, "UpdateMirrorExplorer")
                main.trvMyMirrors.SelectedNode = refl.myTreeNode
            End Sub)
        Return refl
    End Function

    Private Function Src(ByVal relative As String) As String
        Return root & "/" & relative
    End Function

    ''' <summary>Drops data on the My Computer file list, as a drag from the reflection view does.</summary>
    Private Sub Drop(ByVal main As frmMain, ByVal data As Object)
        ' The data object wraps what is dropped, a tree node or a string; key state and position
        ' are zero, and the allowed and chosen effects are both Copy.
        Dim e As New DragEventArgs(New DataObject(data), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        CallPrivate(main, "lstMyComputer_DragDrop", main.lstMyComputer, e)
    End Sub

    ''' <summary>Fills in frmRestore as a user would and clicks OK.</summary>
    Private Function Answer(ByVal original As Boolean, ByVal keepPaths As Boolean, ByVal overwrite As Boolean, ByVal location As String) As Action(Of Form)
        ' The handler goes to Run's queue, so it gets the form only when a dialog opens; the cast
        ' throws if that dialog is not frmRestore.
        Return Sub(f As Form)
                   Dim dlg As frmRestore = CType(f, frmRestore)
                   ' Both buttons of each pair are set, so the outcome never rests on the dialog's
                   ' defaults; the location is filled in even for the original location.
                   dlg.rbOriginalLoc.Checked = original
                   dlg.rbAnotherLoc.Checked = Not original
                   dlg.txtLocation.Text = location
                   dlg.rbUseAbsolutePaths.Checked = keepPaths
                   dlg.rbUseRelativePaths.Checked = Not keepPaths
                   dlg.rbOverwriteNever.Checked = Not overwrite
                   dlg.rbOverwriteIfNewer.Checked = overwrite
                   dlg.btnOK.PerformClick()
               End Sub
    End Function

    Private Shared Sub CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object)
        ' Only non-public instance methods are found; a wrong name leaves m as Nothing, and an
        ' exception inside the method arrives wrapped in a TargetInvocationException.
        Dim m As MethodInfo = target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(target, args)
    End Sub

End Class
