Imports System.Reflection
Imports System.Collections.Generic

''' <summary>
''' Reflect now, automatic and continual reflections of a source folder holding a.txt and
''' sub/b.txt (a path with no drive letter, as on this machine) into a destination folder.
''' </summary>
Public Class ReflectTests

    ' Five reflections in a row of three folders holding 38 files: each reaches the tree and the
    ' .mir, and the reflection view lists each file once.
    <Fact()> Public Sub ReflectNowOriginalPathsCopiesFilesAddsNodeAndSavesMirror()
        Dim root As String = NewFolders()
        Directory.CreateDirectory(Path.Combine(root, "src", "sub2"))
        For i As Integer = 1 To 36
            File.WriteAllText(Path.Combine(root, "src", {"", "sub", "sub2"}(i Mod 3), "f" & i & ".txt"), "f")
        Next
        Dim main As frmMain = StartFresh()
        Try
            Dim node As TreeNode = NewMirror(main, root, Sub(s) s.rbBackupPathsAbsolute.Checked = True)
            For n As Integer = 1 To 5
                Dim name As String = "New Mirror (" & n & ")"
                Run(Sub()
                        main.trvMyMirrors.SelectedNode = node
                        main.mnuTasksReflectNow.PerformClick()
                    End Sub)
                Assert.True(WaitFor(Function() node.LastNode IsNot Nothing AndAlso node.LastNode.Text = name, 60))
                Dim saved As Mirror = Nothing
                Run(Sub() saved = main.mirFileMan.LoadMirror(CType(node.Tag, Mirror).FileName))
                Assert.True(saved.Reflections.ContainsKey(name))
            Next

            Dim copy As String = Path.Combine(root, "dst", "New Mirror (1)", root.TrimStart("/"c), "src")
            Assert.Equal("a", File.ReadAllText(Path.Combine(copy, "a.txt")))
            Assert.Equal("b", File.ReadAllText(Path.Combine(copy, "sub", "b.txt")))
            Assert.Equal(5, node.Nodes.Count)
            Dim listed As New List(Of String)
            Run(Sub()
                    main.trvMyMirrors.SelectedNode = node.Nodes(0)
                    Navigate(main, Path.Combine(root, "src"))
                    For Each item As ListViewItem In main.lstReflecExpl.Items
                        listed.Add(item.Text)
                    Next
                End Sub)
            ' sub, sub2, a.txt and twelve f*.txt, each once
            Assert.Equal(15, listed.Count)
            Assert.Equal(15, New HashSet(Of String)(listed).Count)
            Assert.Equal("", Errors())
        Finally
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub ReflectNowRelativePathsCopiesUnderFolderName()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Try
            Dim node As TreeNode = NewMirror(main, root, Sub(s) s.rbBackPathsRelative.Checked = True)
            Run(Sub()
                    main.trvMyMirrors.SelectedNode = node
                    main.mnuTasksReflectNow.PerformClick()
                End Sub)
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 60))

            Dim copy As String = Path.Combine(root, "dst", "New Mirror (1)", "src")
            Assert.Equal("a", File.ReadAllText(Path.Combine(copy, "a.txt")))
            Assert.Equal("b", File.ReadAllText(Path.Combine(copy, "sub", "b.txt")))
            Assert.Equal("", Errors())
        Finally
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub ReflectNowArchivedGivesZipStartingAtReflectionFolder()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Try
            Dim node As TreeNode = NewMirror(main, root, Sub(s) s.chbArcSettingsUse.Checked = True)
            Run(Sub()
                    main.trvMyMirrors.SelectedNode = node
                    main.mnuTasksReflectNow.PerformClick()
                End Sub)
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 60))

            Dim names As New List(Of String)
            Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(Path.Combine(root, "dst", "New Mirror (1).zip"))
                For Each entry As ICSharpCode.SharpZipLib.Zip.ZipEntry In zip
                    names.Add(entry.Name)
                Next
            End Using
            Dim src As String = "New Mirror (1)/" & root.TrimStart("/"c) & "/src/"
            Assert.Contains(src & "a.txt", names)
            Assert.Contains(src & "sub/b.txt", names)
            Assert.False(Directory.Exists(Path.Combine(root, "dst", "New Mirror (1)")))
            Assert.True(CType(node.Nodes(0).Tag, MirrorReflection).Archived)
            Assert.Equal("", Errors())
        Finally
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub AutomaticEveryMinuteReflectsOnEachTickUntilDisabled()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Dim node As TreeNode = Nothing
        Try
            node = NewMirror(main, root, Sub(s)
                                             s.rbBackupAuto.Checked = True
                                             s.rbAutoBKInterval.Checked = True
                                             s.nupAutoTimeInterval.Value = 1
                                         End Sub)
            TreeMenu(main, node, "Enable Auto Reflection")
            Dim timer As Timer = TimerOf(node)
            Assert.Equal(60000, timer.Interval)
            Assert.True(timer.Enabled)
            For i As Integer = 1 To 2
                Dim count As Integer = i
                Run(Sub() GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(timer, {EventArgs.Empty}))
                Assert.True(WaitFor(Function() node.Nodes.Count = count, 60))
            Next

            TreeMenu(main, node, "Disable Auto Reflection")
            Assert.False(timer.Enabled)
            Assert.Null(TimerOf(node))
            Assert.Equal("", Errors())
        Finally
            StopAuto(node)
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub WeekdayAndTimeReflectsAtTheMinuteAndAgainTheNextWeek()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Dim node As TreeNode = Nothing
        Try
            ' The whole run takes a few seconds of one minute.
            While DateTime.Now.Second > 30
                Threading.Thread.Sleep(1000)
            End While
            node = NewMirror(main, root, Sub(s)
                                             s.rbBackupAuto.Checked = True
                                             s.rbAutoBKAtTime.Checked = True
                                             s.dtAutoTimeOfDay.Value = DateTime.Now
                                             Dim days() As CheckBox = {s.chAutoSun, s.chAutoMon, s.chAutoTue, s.chAutoWed, s.chAutoThu, s.chAutoFri, s.chAutoSat}
                                             days(DateTime.Now.DayOfWeek).Checked = True
                                         End Sub)
            TreeMenu(main, node, "Enable Auto Reflection")
            Dim mir As Mirror = CType(node.Tag, Mirror)
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 30))
            ' The two-second poll sees the same minute again: no second reflection.
            WaitFor(Function() False, 5)
            Assert.Equal(1, node.Nodes.Count)

            ' The rest of the week the time does not match; then the same weekday and time comes again.
            Dim chosen As DateTime = mir.AutoBackupTimeOfDay
            mir.AutoBackupTimeOfDay = chosen.AddMinutes(30)
            WaitFor(Function() False, 5)
            Assert.Equal(1, node.Nodes.Count)
            mir.AutoBackupTimeOfDay = DateTime.Now
            Assert.True(WaitFor(Function() node.Nodes.Count = 2, 30))
            Assert.Equal("", Errors())
        Finally
            StopAuto(node)
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub ContinualSyncMirrorsCreateChangeDeleteAndRename()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Dim node As TreeNode = Nothing
        Try
            node = NewMirror(main, root, AddressOf ContinualSync)
            TreeMenu(main, node, "Enable Auto Reflection", Click("Yes"))
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 60))
            Assert.Equal("Sync Reflection", node.Nodes(0).Text)
            Dim src As String = Path.Combine(root, "src")
            Dim copy As String = Path.Combine(root, "dst", "New Mirror", root.TrimStart("/"c), "src")
            Assert.Equal("b", File.ReadAllText(Path.Combine(copy, "sub", "b.txt")))

            AssertFollows(src, copy)
            Assert.Equal("", Errors())
        Finally
            StopAuto(node)
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub ContinualSyncStaysOnAfterSettingsOk()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Dim node As TreeNode = Nothing
        Try
            node = NewMirror(main, root, AddressOf ContinualSync)
            TreeMenu(main, node, "Enable Auto Reflection", Click("Yes"))
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 60))
            Dim copy As String = Path.Combine(root, "dst", "New Mirror", root.TrimStart("/"c), "src")

            Run(Sub() main.mnuEditEditMirror.PerformClick(), Sub(f) CType(f, frmMirrorSettings).btnOK.PerformClick())
            Assert.True(CType(node.Tag, Mirror).AutoBackupEnable)
            File.WriteAllText(Path.Combine(root, "src", "c.txt"), "c")
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "c.txt")), 30))
            Assert.Equal("", Errors())
        Finally
            StopAuto(node)
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact()> Public Sub ContinualSyncStaysOnAfterRestart()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Dim node As TreeNode = Nothing
        Try
            node = NewMirror(main, root, AddressOf ContinualSync)
            ' "Always initialize this mirror", so the restart does not ask again.
            TreeMenu(main, node, "Enable Auto Reflection", Sub(f)
                                                                CType(f, frmPromptInitializeMirror).chbAlways.Checked = True
                                                                CType(f, frmPromptInitializeMirror).btnYes.PerformClick()
                                                            End Sub)
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 60))
            ' The watchers stop as at the end of a run; the saved setting stays on.
            Run(Sub()
                    CType(node.Tag, Mirror).AutoBackupEnable = False
                    CType(node.Tag, Mirror).items("AutoBackupEnable") = True
                End Sub)
            QuitAfterPopup(main)
            File.WriteAllText(Path.Combine(root, "src", "c.txt"), "c")

            main = Start()
            node = main.trvMyMirrors.Nodes(0).Nodes(0)
            Dim copy As String = Path.Combine(root, "dst", "New Mirror", root.TrimStart("/"c), "src")
            ' The watchers are switched on only when the initialization has ended.
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "c.txt")) AndAlso Not CType(node.Tag, Mirror).busyReflecting, 30), "initialized again")
            File.WriteAllText(Path.Combine(root, "src", "d.txt"), "d")
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "d.txt")), 30))
            ' The initialization started in the form's Load ends on the forms' thread, so its popup
            ' slides out again.
            Assert.True(PopupGone())
            Assert.Equal("", Errors())
        Finally
            StopAuto(node)
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' A folder holding a file and a folder is renamed; later changes to files in it reach the copy.
    <Fact()> Public Sub ContinualSyncFollowsChangesInARenamedFolder()
        Dim root As String = NewFolders()
        Directory.CreateDirectory(Path.Combine(root, "src", "sub", "deep"))
        File.WriteAllText(Path.Combine(root, "src", "sub", "deep", "d.txt"), "d")
        Dim main As frmMain = StartFresh()
        Dim node As TreeNode = Nothing
        Try
            node = NewMirror(main, root, AddressOf ContinualSync)
            TreeMenu(main, node, "Enable Auto Reflection", Click("Yes"))
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 60))
            Dim src As String = Path.Combine(root, "src")
            Dim copy As String = Path.Combine(root, "dst", "New Mirror", root.TrimStart("/"c), "src")

            Directory.Move(Path.Combine(src, "sub"), Path.Combine(src, "moved"))
            Assert.True(WaitFor(Function() Directory.Exists(Path.Combine(copy, "moved")), 30))
            File.WriteAllText(Path.Combine(src, "moved", "b.txt"), "changed")
            File.WriteAllText(Path.Combine(src, "moved", "deep", "d.txt"), "changed")
            For Each changed As String In {Path.Combine(copy, "moved", "b.txt"), Path.Combine(copy, "moved", "deep", "d.txt")}
                Assert.True(WaitFor(Function() New FileInfo(changed).Length = 7 AndAlso File.ReadAllText(changed) = "changed", 30), changed)
            Next
            Assert.Equal("", Errors())
        Finally
            StopAuto(node)
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' Continual sync is switched off while the queue thread is copying large new files, and on
    ' again: a later new file is still mirrored.
    <Fact()> Public Sub ContinualSyncGoesOnAfterDisabledWhileApplyingAChange()
        Dim root As String = NewFolders()
        Dim main As frmMain = StartFresh()
        Dim node As TreeNode = Nothing
        Try
            node = NewMirror(main, root, AddressOf ContinualSync)
            TreeMenu(main, node, "Enable Auto Reflection", Click("Yes"))
            Assert.True(WaitFor(Function() node.Nodes.Count = 1, 60))
            Dim mir As Mirror = CType(node.Tag, Mirror)
            Dim copy As String = Path.Combine(root, "dst", "New Mirror", root.TrimStart("/"c), "src")

            Dim data(50 * 1024 * 1024 - 1) As Byte
            For i As Integer = 1 To 5
                File.WriteAllBytes(Path.Combine(root, "src", "big" & i & ".bin"), data)
            Next
            Assert.True(WaitFor(Function() mir.inUse, 30))
            TreeMenu(main, node, "Disable Auto Reflection")
            Dim first As TreeNode = node.Nodes(0)
            TreeMenu(main, node, "Enable Auto Reflection", Click("Yes"))
            ' The initialization ends with a new Sync Reflection node.
            Assert.True(WaitFor(Function() node.Nodes.Count = 1 AndAlso node.Nodes(0) IsNot first, 60))
            File.WriteAllText(Path.Combine(root, "src", "c.txt"), "c")
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "c.txt")), 30))
            Assert.Equal("", Errors())
        Finally
            StopAuto(node)
            QuitAfterPopup(main)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' A new file, a change, a delete, a rename and two moves in src each show up in copy within seconds.
    Private Sub AssertFollows(ByVal src As String, ByVal copy As String)
        File.WriteAllText(Path.Combine(src, "c.txt"), "c")
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "c.txt")), 30))
        File.WriteAllText(Path.Combine(src, "a.txt"), "changed")
        ' Mono refuses to copy over a file that is open (a sharing violation), and the program drops
        ' that change, so the copy is opened only once it has the new length.
        Assert.True(WaitFor(Function() New FileInfo(Path.Combine(copy, "a.txt")).Length = 7 AndAlso File.ReadAllText(Path.Combine(copy, "a.txt")) = "changed", 30))
        File.Delete(Path.Combine(src, "sub", "b.txt"))
        Assert.True(WaitFor(Function() Not File.Exists(Path.Combine(copy, "sub", "b.txt")), 30))
        File.Move(Path.Combine(src, "c.txt"), Path.Combine(src, "e.txt"))
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "e.txt")) AndAlso Not File.Exists(Path.Combine(copy, "c.txt")), 30))
        ' A move into another folder comes as one rename across folders; the copy follows it.
        File.Move(Path.Combine(src, "e.txt"), Path.Combine(src, "sub", "moved.txt"))
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "sub", "moved.txt")) AndAlso Not File.Exists(Path.Combine(copy, "e.txt")), 30))
        Directory.CreateDirectory(Path.Combine(src, "new"))
        Assert.True(WaitFor(Function() Directory.Exists(Path.Combine(copy, "new")), 30))
        Directory.Move(Path.Combine(src, "sub"), Path.Combine(src, "new", "sub"))
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(copy, "new", "sub", "moved.txt")) AndAlso Not Directory.Exists(Path.Combine(copy, "sub")), 30))
        Assert.False(File.Exists(Path.Combine(copy, "moved.txt")))
    End Sub

    ' The settings of a continual-sync mirror.
    Private Sub ContinualSync(ByVal s As frmMirrorSettings)
        s.rbBackupAuto.Checked = True
        s.rbAutoBKWhenChange.Checked = True
    End Sub

    ' A temporary folder holding src/a.txt, src/sub/b.txt and an empty dst.
    Private Function NewFolders() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "reflect" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "src", "sub"))
        Directory.CreateDirectory(Path.Combine(root, "dst"))
        File.WriteAllText(Path.Combine(root, "src", "a.txt"), "a")
        File.WriteAllText(Path.Combine(root, "src", "sub", "b.txt"), "b")
        Return root
    End Function

    ' File > New Mirror saved in root, then its settings: src picked as frmFileFolderSelector
    ' records a folder (the folder, its files and folders; the folder as relative root), dst as
    ' destination, the rest by setup; OK. Returns the mirror's tree node.
    Private Function NewMirror(ByVal main As frmMain, ByVal root As String, ByVal setup As Action(Of frmMirrorSettings)) As TreeNode
        Run(Sub() main.mnuFileNewMirror.PerformClick(),
            Sub(f)
                CType(f, frmNewMirror).txtLocation.Text = root
                CType(f, frmNewMirror).btnOK.PerformClick()
            End Sub,
            Sub(f)
                Dim settings As frmMirrorSettings = CType(f, frmMirrorSettings)
                Dim src As New DirectoryInfo(Path.Combine(root, "src"))
                settings.mirrorToEdit.IncludedItems = New Hashtable From {{src.FullName, src}}
                For Each info As FileSystemInfo In src.GetFileSystemInfos("*", SearchOption.AllDirectories)
                    settings.mirrorToEdit.IncludedItems.Add(info.FullName, info)
                Next
                settings.mirrorToEdit.RelativePaths = New Hashtable From {{src.FullName, src}}
                settings.txtPathDest.Text = Path.Combine(root, "dst")
                setup(settings)
                settings.btnOK.PerformClick()
            End Sub)
        Return main.trvMyMirrors.Nodes(0).Nodes(0)
    End Function

    ' Right click on the node and the context menu's item.
    Private Sub TreeMenu(ByVal main As frmMain, ByVal node As TreeNode, ByVal item As String, ByVal ParamArray handlers() As Action(Of Form))
        Run(Sub()
                main.trvMyMirrors.SelectedNode = node
                Dim menu As ContextMenu = main.trvMyMirrors.ContextMenu
                GetType(ContextMenu).GetMethod("OnPopup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(menu, {EventArgs.Empty})
                For Each m As MenuItem In menu.MenuItems
                    If m.Text = item Then m.PerformClick()
                Next
            End Sub, handlers)
    End Sub

    Private Function TimerOf(ByVal node As TreeNode) As Timer
        Return CType(GetType(Mirror).GetField("myTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(node.Tag), Timer)
    End Function

    ' Switches automatic reflection off so no timer or watcher outlives the test.
    Private Sub StopAuto(ByVal node As TreeNode)
        If node IsNot Nothing Then Run(Sub() CType(node.Tag, Mirror).AutoBackupEnable = False)
    End Sub

    ' File > Exit once the info popup has slid out, so none is left for the next test.
    Private Sub QuitAfterPopup(ByVal main As frmMain)
        PopupGone()
        Quit(main)
    End Sub

    ' Waits until no info popup is open; one slides out about six seconds after it slid in.
    Private Function PopupGone() As Boolean
        Return WaitFor(Function()
                           For Each f As Form In Application.OpenForms
                               If TypeOf f Is frmInfoPopup Then Return False
                           Next
                           Return True
                       End Function, 30)
    End Function

    ' Pumps the forms' messages until done holds or the seconds pass.
    Private Function WaitFor(ByVal done As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < until
            Run(Sub() Application.DoEvents())
            Try
                If done() Then Return True
            Catch ex As IOException
            Catch ex As InvalidOperationException
            End Try
            Threading.Thread.Sleep(20)
        End While
        Return False
    End Function

End Class
