''' <summary>
''' Drives the program's main window through its menus, toolbar and tree context menu, and checks
''' the tree, the .mir files on disk and the dialogs and errors recorded along the way. Every test
''' works in one temporary folder, which the constructor rebuilds and Dispose deletes, so files
''' written by one test never reach the next. Helpers find tree nodes by a path of texts, select
''' them, click toolbar buttons or context items, and build handlers that fill in the file dialog or
''' the new-mirror dialog. These handlers are passed, in the order their dialogs appear, together
''' with the action that opens them. Several tests quit and start the program again to check what
''' was saved.
''' </summary>
Public Class MenuTests
    Implements IDisposable

    ' One folder, made afresh for each test: Mono's file dialog opens in the folder it was last in, or on a
    ' new machine in the Desktop folder, and refuses every name while that folder is missing.
    Private dir As String = Path.Combine(Path.GetTempPath(), "menutests")

    Public Sub New()
        ' The recursive delete comes first so anything an interrupted earlier run left is gone,
        ' and the checks for existing files and for "already loaded" mirrors start from an empty
        ' folder.
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        ' Creating a folder that already exists does nothing, so this line only matters on a
        ' machine without a Desktop folder.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes the reflection folders made by
        ' MirrorFileWithReflection and every .mir file written during the test.
        Directory.Delete(dir, True)
    End Sub

    ' Raises a control's own event as a click of the user would (link, toolbar button, menu popup).
    ' The tree's context menu as it pops up for the selected node; returns the item with this text.
    Private Function ContextItem(ByVal main As frmMain, ByVal text As String) As MenuItem
        ' The popup event is raised before the items are read, so the item list is in the state
        ' the user sees for the selected node. The loop returns the first item whose text matches
        ' exactly.
        Raise(main.trvMyMirrors.ContextMenu, "OnPopup", EventArgs.Empty)
        For Each item As MenuItem In main.trvMyMirrors.ContextMenu.MenuItems
            If item.Text = text Then Return item
        Next
        ' Callers call PerformClick on the result directly, so a text with no matching item ends
        ' the test with a NullReferenceException.
        Return Nothing
    End Function

    Private Sub ToolbarClick(ByVal main As frmMain, ByVal tag As String)
        For Each b As ToolBarButton In main.mainToolBar.tbrButtonsToolbar.Buttons
            ' Buttons are matched by their Tag, not their caption, and every button with that tag
            ' gets a click. The click is raised on the toolbar itself, with event args naming the
            ' button, which is how the toolbar reports a button click.
            If CStr(b.Tag) = tag Then Raise(main.mainToolBar.tbrButtonsToolbar, "OnButtonClick", New ToolBarButtonClickEventArgs(b))
        Next
    End Sub

    ' Answers Mono's open or save file dialog: types the name into its file name box and clicks the button.
    Private Function FileName(ByVal file As String, ByVal button As String) As Action(Of Form)
        Return Sub(f As Form)
                   For Each c As Control In f.Controls
                       ' The exact type comparison skips subclasses of ComboBox, and only the
                       ' DropDown style counts. Every such box gets the name. For example,
                       ' FileName(saved, "Save") types the full path of Saved.mir and then clicks
                       ' Save.
                       If c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = file
                   Next
                   Click(button)(f)
               End Sub
    End Function

    ' Clicks buttons in turn once the handler has returned, for a click that opens another dialog.
    Private Function Press(ByVal ParamArray captions() As String) As Action(Of Form)
        ' All captions are clicked in order within one posted call. With Press("Change...", "OK"),
        ' the save dialog opened by Change... is answered by the next handler given to Run, and OK
        ' is clicked only after that dialog has closed.
        Return Sub(f As Form) f.BeginInvoke(New MethodInvoker(Sub()
                                                                  For Each caption As String In captions
                                                                      Click(caption)(f)
                                                                  Next
                                                              End Sub))
    End Function

    ''' <summary>
    ''' Each name is looked up among the children of the previous match. For example, Node(main,
    ''' "Default", "Alpha") finds the root "Default" and then searches its nodes for "Alpha". When
    ''' texts repeat, the last match wins because the loop does not stop early. A missing step
    ''' returns Nothing.
    ''' </summary>
    Private Function Node(ByVal main As frmMain, ByVal ParamArray names() As String) As TreeNode
        Dim nodes As TreeNodeCollection = main.trvMyMirrors.Nodes
        Dim found As TreeNode = Nothing
        For Each name As String In names
            ' The reset keeps a match from the previous level from being taken as a match at this
            ' level.
            found = Nothing
            For Each n As TreeNode In nodes
                If n.Text = name Then found = n
            Next
            If found Is Nothing Then Return Nothing
            nodes = found.Nodes
        Next
        Return found
    End Function

    Private Sub Selected(ByVal main As frmMain, ByVal ParamArray names() As String)
        ' A path that matches nothing sets SelectedNode to Nothing, which clears the selection
        ' instead of failing.
        Run(Sub() main.trvMyMirrors.SelectedNode = Node(main, names))
    End Sub

    ' File > New Mirror in the selected profile, saved in this test's folder; the settings dialog that follows gets OK.
    Private Sub NewMirror(ByVal main As frmMain, ByVal name As String)
        ' The location is set to the test folder, so the new mirror's file is dir\name.mir. Later
        ' asserts rely on this, for example on Alpha.mir.
        Run(Sub() main.mnuFileNewMirror.PerformClick(), Sub(f)
                                                           CType(f, frmNewMirror).txtName.Text = name
                                                           CType(f, frmNewMirror).txtLocation.Text = dir
                                                           Click("OK")(f)
                                                       End Sub, Click("OK"))
    End Sub

    ' A .mir holding one reflection whose folder holds a file, as Reflect would leave it.
    Private Function MirrorFileWithReflection(ByVal name As String) As String
        Dim file As String = Path.Combine(dir, name & ".mir")
        Run(Sub()
                Dim mir As New Mirror()
                mir.Name = name
                Dim reflec As New MirrorReflection()
                reflec.Name = name & " (1)"
                ' The reflection is named "name (1)" and gets its own folder inside the test
                ' folder.
                reflec.BackupLocation = Path.Combine(dir, reflec.Name)
                Directory.CreateDirectory(reflec.BackupLocation)
                ' The single file a.txt lets tests check that excluding a reflection keeps its
                ' files on disk.
                System.IO.File.WriteAllText(Path.Combine(reflec.BackupLocation, "a.txt"), "a")
                mir.AddReflection(reflec)
                Dim man As New MirrorFileManager()
                man.SaveMirrorAs(mir, file)
            End Sub)
        ' For example, "Loaded" gives dir\Loaded.mir, holding one reflection "Loaded (1)".
        Return file
    End Function

    <Fact()> Public Sub NewMirrorFromMenuToolbarAndProfileMenu()
        Dim main As frmMain = StartFresh()
        Try
            Dim dlg As frmNewMirror = Nothing
            Dim suggested As String = ""
            Dim locationsPageShown As Boolean = False
            ' The suggested name is recorded and then cleared. The first OK, with an empty name,
            ' is expected to bring up the "not provided" message, which the Click("OK") handler
            ' answers. The second OK, with the name Alpha, goes on to the settings dialog.
            Run(Sub() main.mnuFileNewMirror.PerformClick(), Sub(f)
                                                               dlg = CType(f, frmNewMirror)
                                                               suggested = dlg.txtName.Text
                                                               dlg.txtName.Text = ""
                                                               dlg.txtLocation.Text = dir
                                                               ' The clicks are posted so they run after this
                                                               ' handler returns. The second OK runs only once the
                                                               ' message box opened by the first OK has closed.
                                                               f.BeginInvoke(New MethodInvoker(Sub()
                                                                                                   Click("OK")(f)
                                                                                                   dlg.txtName.Text = "Alpha"
                                                                                                   Click("OK")(f)
                                                                                               End Sub))
                                                           End Sub, Click("OK"), Sub(f)
                                                                                 Dim s As frmMirrorSettings = CType(f, frmMirrorSettings)
                                                                                 ' Index 0 in the parent's Controls is the front of
                                                                                 ' the z-order, so this checks whether the locations
                                                                                 ' page is the one on top.
                                                                                 locationsPageShown = s.pnlMirSettingsLocations.Parent.Controls.GetChildIndex(s.pnlMirSettingsLocations) = 0
                                                                                 Click("Cancel")(f)
                                                                             End Sub)
            Assert.Equal("New Mirror", suggested)
            Assert.EndsWith("Invalid User Input | A mirror name is not provided.", Dialogs(1))
            Assert.True(locationsPageShown)
            Assert.True(File.Exists(Path.Combine(dir, "Alpha.mir")))
            Assert.Equal("Alpha", Node(main, "Default", "Alpha").Text)

            ' The same new-mirror form must open from the toolbar button and from the tree's
            ' context menu. Cancel closes each one without adding a mirror.
            Selected(main, "Default")
            Run(Sub() ToolbarClick(main, "tbbFileNewMirror"), Click("Cancel"))
            Assert.StartsWith("frmNewMirror", Dialogs(0))
            Run(Sub() ContextItem(main, "Add New Mirror").PerformClick(), Click("Cancel"))
            Assert.StartsWith("frmNewMirror", Dialogs(0))
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub MirrorSettingsKeptOnOkShownAgainAndAfterRestartDroppedOnCancel()
        Dim main As frmMain = StartFresh()
        NewMirror(main, "Alpha")
        Selected(main, "Default", "Alpha")
        ' NumberCount is set directly so the reset button has something to change; after OK it
        ' must read 1.
        CType(Node(main, "Default", "Alpha").Tag, Mirror).NumberCount = 7
        Dim at As New DateTime(2026, 12, 15, 13, 45, 0)
        Run(Sub() main.mnuEditEditMirror.PerformClick(), Sub(f)
                                                            Dim s As frmMirrorSettings = CType(f, frmMirrorSettings)
                                                            s.txtMirName.Text = "Beta"
                                                            s.txtMirDesc.Text = "my files"
                                                            s.btnResetNumber.PerformClick()
                                                            s.rbBackupAuto.Checked = True
                                                            s.rbAutoBKAtTime.Checked = True
                                                            s.dtAutoTimeOfDay.Value = at
                                                            s.chAutoMon.Checked = True
                                                            s.chAutoWed.Checked = True
                                                            s.rbBackPathsRelative.Checked = True
                                                            s.txtPathDest.Text = dir
                                                            s.chbArcSettingsUse.Checked = True
                                                            s.trbZipCompressionValue.Value = 8
                                                            Press("Change...", "OK")(f)
                                                        End Sub, FileName(Path.Combine(dir, "Moved.mir"), "Save"))
        Assert.Equal(1, CType(Node(main, "Default", "Beta").Tag, Mirror).NumberCount)
        Assert.Equal("my files", New MirrorFileManager().LoadMirror(Path.Combine(dir, "Moved.mir")).Description)
        ' Cancel drops what was changed; the toolbar opens the same dialog.
        Run(Sub() ToolbarClick(main, "tlbMirrorSettings"), Sub(f)
                                                             ' These two changes must not survive Cancel. The
                                                             ' expected string below still holds "my files" and
                                                             ' the number naming option.
                                                             CType(f, frmMirrorSettings).txtMirDesc.Text = "dropped"
                                                             CType(f, frmMirrorSettings).rbNamingDate.Checked = True
                                                             Click("Cancel")(f)
                                                         End Sub)
        Dim shown As String = ""
        Dim read As Action(Of Form) = Sub(f)
                                          Dim s As frmMirrorSettings = CType(f, frmMirrorSettings)
                                          ' Joining all the fields into one string lets a single
                                          ' assertion compare them all; Booleans join as True or
                                          ' False.
                                          shown = String.Join(",", s.txtMirName.Text, s.txtMirDesc.Text, s.txtMirFileLocation.Text, s.rbNamingNumber.Checked,
                                                              s.rbBackupAuto.Checked, s.rbAutoBKAtTime.Checked, s.dtAutoTimeOfDay.Value.ToString("HH:mm"),
                                                              s.chAutoMon.Checked, s.chAutoTue.Checked, s.chAutoWed.Checked, s.rbBackPathsRelative.Checked,
                                                              s.txtPathDest.Text, s.chbArcSettingsUse.Checked, s.trbZipCompressionValue.Value)
                                          Click("Cancel")(f)
                                      End Sub
        ' The order matches the read handler. Tuesday is False because only Monday and Wednesday
        ' were checked, and the file location is now Moved.mir.
        Dim expected As String = String.Join(",", "Beta", "my files", Path.Combine(dir, "Moved.mir"), True, True, True, "13:45", True, False, True, True, dir, True, 8)
        Run(Sub() main.mnuEditEditMirror.PerformClick(), read)
        Assert.Equal(expected, shown)
        Quit(main)

        ' After the restart, the same read handler, opened this time from the tree's context menu,
        ' must give the same string as before.
        main = Start()
        Try
            Selected(main, "Default", "Beta")
            shown = ""
            Run(Sub() ContextItem(main, "Settings").PerformClick(), read)
            Assert.Equal(expected, shown)
            ' Interval and continual sync, and a help link.
            Dim seen As New List(Of String)
            Run(Sub() ContextItem(main, "Settings").PerformClick(), Sub(f)
                                                                      Dim s As frmMirrorSettings = CType(f, frmMirrorSettings)
                                                                      s.rbAutoBKInterval.Checked = True
                                                                      s.nupAutoTimeInterval.Value = 45
                                                                      ' The link click and OK are posted to run after this
                                                                      ' handler. The help box the link opens is answered
                                                                      ' by the next handler, which records its header and
                                                                      ' closes it, and then OK saves the interval of 45.
                                                                      f.BeginInvoke(New MethodInvoker(Sub()
                                                                                                          Raise(s.lnkHelpWhatIsReflec, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
                                                                                                          Click("OK")(f)
                                                                                                      End Sub))
                                                                  End Sub, Sub(f)
                                                                               seen.Add(CType(f, frmHelpBox).lblHeader.Text)
                                                                               f.Close()
                                                                           End Sub)
            Run(Sub() main.mnuEditEditMirror.PerformClick(), Sub(f)
                                                                Dim s As frmMirrorSettings = CType(f, frmMirrorSettings)
                                                                ' Concatenating the Boolean and the Decimal gives
                                                                ' "True,45".
                                                                seen.Add(s.rbAutoBKInterval.Checked & "," & s.nupAutoTimeInterval.Value)
                                                                s.rbAutoBKWhenChange.Checked = True
                                                                Click("OK")(f)
                                                            End Sub)
            Assert.Equal("What is a reflection?", seen(0))
            Assert.Equal("True,45", seen(1))
            Assert.Equal(2, CType(Node(main, "Default", "Beta").Tag, Mirror).AutoBackupMethod)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub LoadMirrorUnderSelectedProfileWithReflectionsAndRefuseItTwice()
        Dim file As String = MirrorFileWithReflection("Loaded")
        Dim main As frmMain = StartFresh()
        Try
            Selected(main, "Default")
            ' Reflections appear as children of their mirror's node, so the path goes profile,
            ' mirror, reflection.
            Run(Sub() main.mnuFileLoadMirror.PerformClick(), FileName(file, "Open"))
            Assert.Equal("Loaded (1)", Node(main, "Default", "Loaded", "Loaded (1)").Text)
            ' Default is selected again so the second load targets the profile, as the first did.
            Selected(main, "Default")
            ' The second load is expected to be refused with a message, which Click("OK") answers.
            ' The profile must still hold only one mirror.
            Run(Sub() main.mnuFileLoadMirror.PerformClick(), FileName(file, "Open"), Click("OK"))
            Assert.EndsWith("Mirror File Not Loaded | The mirror from file '" & file & "' is already loaded." & vbCrLf & "A mirror file can only be loaded once and belong to only one profile.", Dialogs(1))
            Assert.Equal(1, Node(main, "Default").Nodes.Count)
            ' The profile's context menu loads into that profile.
            Dim other As String = MirrorFileWithReflection("Other")
            ' The first added profile is named "New Profile (1)", and the context item loads into
            ' that selected profile.
            Run(Sub() main.mnuEditProfilesAddNew.PerformClick())
            Selected(main, "New Profile (1)")
            Run(Sub() ContextItem(main, "Add Existing Mirror From File").PerformClick(), FileName(other, "Open"))
            Assert.NotNull(Node(main, "New Profile (1)", "Other", "Other (1)"))
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub LoadingTheFileOfANewMirrorIsRefused()
        Dim main As frmMain = StartFresh()
        Try
            NewMirror(main, "Alpha")
            Selected(main, "Default")
            ' The file just written by New Mirror already counts as loaded, so loading it is
            ' refused as well.
            Run(Sub() main.mnuFileLoadMirror.PerformClick(), FileName(Path.Combine(dir, "Alpha.mir"), "Open"), Click("OK"))
            Assert.Contains("is already loaded.", Dialogs(1))
            Assert.Equal(1, Node(main, "Default").Nodes.Count)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub SaveMirrorAsWritesNewFileAndLaterSavesGoThereExportCopies()
        Dim main As frmMain = StartFresh()
        Try
            NewMirror(main, "Alpha")
            Selected(main, "Default", "Alpha")
            Dim saved As String = Path.Combine(dir, "Saved.mir")
            ' After Save As, later saves go to Saved.mir, so the description set next must reach
            ' Saved.mir, while Alpha.mir keeps its empty description.
            Run(Sub() main.mnuFileSaveMirrorAs.PerformClick(), FileName(saved, "Save"))
            Assert.True(File.Exists(saved))
            Run(Sub() main.mnuEditEditMirror.PerformClick(), Sub(f)
                                                                CType(f, frmMirrorSettings).txtMirDesc.Text = "after save as"
                                                                Click("OK")(f)
                                                            End Sub)
            Dim exported As String = Path.Combine(dir, "Exported.mir")
            ' Export writes a copy holding the current description without changing where later
            ' saves go.
            Run(Sub() main.mnuFileExportMirror.PerformClick(), FileName(exported, "Save"))
            Dim man As New MirrorFileManager()
            Assert.Equal("after save as", man.LoadMirror(saved).Description)
            Assert.Equal("after save as", man.LoadMirror(exported).Description)
            Assert.Equal("", man.LoadMirror(Path.Combine(dir, "Alpha.mir")).Description)
            ' The toolbar's save button is Save As too.
            Dim viaToolbar As String = Path.Combine(dir, "Toolbar.mir")
            ' The toolbar button with this tag opens a save dialog like Save As, and it moves the
            ' mirror's file to Toolbar.mir.
            Run(Sub() ToolbarClick(main, "tbbFileSaveMirror"), FileName(viaToolbar, "Save"))
            Assert.True(File.Exists(viaToolbar))
            Assert.Equal("", Errors())
            ' An export that cannot be written (here onto the mirror's own file) is reported.
            Run(Sub() main.mnuFileExportMirror.PerformClick(), Sub(f) f.BeginInvoke(New MethodInvoker(Sub() FileName(viaToolbar, "Save")(f))), Click("OK"))
            Assert.Contains("IOException", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    ' A save whose writing fails partway (the mirror holds a value the formatter cannot write) is
    ' reported and leaves the mirror's file as it was last saved.
    <Fact()> Public Sub FailedSaveKeepsTheMirrorFileAsLastSaved()
        Dim main As frmMain = StartFresh()
        Dim mir As Mirror = Nothing
        Try
            NewMirror(main, "Alpha")
            Selected(main, "Default", "Alpha")
            mir = CType(Node(main, "Default", "Alpha").Tag, Mirror)
            ' A ManualResetEvent stored in the mirror's items is the value the formatter cannot
            ' write, so the save made by the OK below fails.
            mir.items("Unwritable") = New Threading.ManualResetEvent(False)
            Run(Sub() main.mnuEditEditMirror.PerformClick(), Sub(f)
                                                                CType(f, frmMirrorSettings).txtMirDesc.Text = "not written"
                                                                Click("OK")(f)
                                                            End Sub)
            Assert.Contains("SerializationException", Errors())
            Dim saved As Mirror = Nothing
            ' Reading the file back must give the description written when the mirror was created,
            ' which is empty, and not "not written".
            Run(Sub() saved = main.mirFileMan.LoadMirror(Path.Combine(dir, "Alpha.mir")))
            Assert.NotNull(saved)
            Assert.Equal("", saved.Description)
        Finally
            ' The unwritable value is removed before quitting, so the mirror again holds only
            ' values the formatter can write.
            If mir IsNot Nothing Then mir.items.Remove("Unwritable")
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub ExportedCopyLoadsOnceAndSavesToItself()
        Dim main As frmMain = StartFresh()
        Try
            NewMirror(main, "Alpha")
            Selected(main, "Default", "Alpha")
            Dim exported As String = Path.Combine(dir, "Exported.mir")
            Run(Sub() main.mnuFileExportMirror.PerformClick(), FileName(exported, "Save"))
            Run(Sub() main.mnuEditProfilesAddNew.PerformClick())
            Selected(main, "New Profile (1)")
            ' The exported copy is a different file, so it loads into the new profile even though
            ' the mirror keeps the name Alpha. Loading it a second time is refused.
            Run(Sub() main.mnuFileLoadMirror.PerformClick(), FileName(exported, "Open"))
            Selected(main, "New Profile (1)")
            Run(Sub() main.mnuFileLoadMirror.PerformClick(), FileName(exported, "Open"), Click("OK"))
            Assert.Contains("is already loaded.", Dialogs(1))
            Assert.Equal(1, Node(main, "New Profile (1)").Nodes.Count)
            ' The loaded mirror's file name is the exported path, so its saves go to the copy and
            ' not to Alpha.mir.
            Assert.Equal(exported, CType(Node(main, "New Profile (1)", "Alpha").Tag, Mirror).FileName)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub RemoveMirrorLeavesTreeAndSettingsButNotItsFile()
        Dim main As frmMain = StartFresh()
        NewMirror(main, "Alpha")
        NewMirror(main, "Beta")
        Selected(main, "Default", "Alpha")
        ' Yes answers the confirmation. The second mirror is removed through the context menu to
        ' cover that route too.
        Run(Sub() main.mnuEditRemoveMirror.PerformClick(), Click("Yes"))
        Selected(main, "Default", "Beta")
        Run(Sub() ContextItem(main, "Remove").PerformClick(), Click("Yes"))
        Assert.Equal(0, Node(main, "Default").Nodes.Count)
        Quit(main)
        main = Start()
        Try
            ' After the restart the tree is still empty, yet both .mir files remain in the folder.
            Assert.Equal(0, Node(main, "Default").Nodes.Count)
            Assert.True(File.Exists(Path.Combine(dir, "Alpha.mir")))
            Assert.True(File.Exists(Path.Combine(dir, "Beta.mir")))
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub AddAndRemoveProfilesFromMenuAndTreeMenu()
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub() main.mnuEditProfilesAddNew.PerformClick())
            Selected(main, "Default")
            ' Profiles are numbered in the order they are added, whether from the menu or the
            ' context menu.
            Run(Sub() ContextItem(main, "Add New Profile").PerformClick())
            Assert.NotNull(Node(main, "New Profile (1)"))
            Assert.NotNull(Node(main, "New Profile (2)"))
            Selected(main, "New Profile (1)")
            NewMirror(main, "Alpha")
            Assert.NotNull(Node(main, "New Profile (1)", "Alpha"))
            ' Removing the profile that holds Alpha is confirmed with OK. Alpha's file must
            ' remain, and only Default stays as a root.
            Run(Sub() main.mnuEditProfilesRemove.PerformClick(), Click("OK"))
            Selected(main, "New Profile (2)")
            Run(Sub() ContextItem(main, "Remove").PerformClick(), Click("OK"))
            Assert.Equal(1, main.trvMyMirrors.Nodes.Count)
            Assert.True(File.Exists(Path.Combine(dir, "Alpha.mir")))
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub ExcludeReflectionLeavesListAndTreeButKeepsFiles()
        Dim file As String = MirrorFileWithReflection("Loaded")
        Dim main As frmMain = StartFresh()
        Selected(main, "Default")
        Run(Sub() main.mnuFileLoadMirror.PerformClick(), FileName(file, "Open"))
        Selected(main, "Default", "Loaded", "Loaded (1)")
        ' No handler is given because no dialog is expected. Afterwards the node, the mirror's
        ' Reflections list and the saved file must all be empty of the reflection, while a.txt
        ' stays.
        Run(Sub() ContextItem(main, "Exclude This Reflection").PerformClick())
        Assert.Equal(0, Node(main, "Default", "Loaded").Nodes.Count)
        Assert.Equal(0, CType(Node(main, "Default", "Loaded").Tag, Mirror).Reflections.Count)
        Assert.True(System.IO.File.Exists(Path.Combine(dir, "Loaded (1)", "a.txt")))
        Quit(main)
        ' The .mir file is read after Quit, so the exclusion must have been saved by then.
        Assert.Equal(0, New MirrorFileManager().LoadMirror(file).Reflections.Count)
        Assert.Equal("", Errors())
    End Sub

    <Fact()> Public Sub ExitNoKeepsProgramOpenYesSavesAndNextStartShowsTheSame()
        Dim file As String = MirrorFileWithReflection("Loaded")
        Dim main As frmMain = StartFresh()
        Run(Sub() main.mnuEditProfilesAddNew.PerformClick())
        Selected(main, "New Profile (1)")
        Run(Sub() main.mnuFileLoadMirror.PerformClick(), FileName(file, "Open"))
        Selected(main, "New Profile (1)", "Loaded")
        Run(Sub() main.mnuEditEditMirror.PerformClick(), Sub(f)
                                                            CType(f, frmMirrorSettings).txtMirDesc.Text = "kept"
                                                            Click("OK")(f)
                                                        End Sub)
        ' NumberCount is changed directly, outside any dialog, so finding 3 after the restart
        ' shows that exiting saves the mirror's state in memory.
        CType(Node(main, "New Profile (1)", "Loaded").Tag, Mirror).NumberCount = 3
        Run(Sub() main.mnuFileExit.PerformClick(), Click("No"))
        Assert.EndsWith("Quit Mirror 2005 SE | Are you sure?", Dialogs(0))
        ' Answering No must leave the main window open. Answering Yes must dispose it.
        Assert.True(main.Visible)
        Run(Sub() main.mnuFileExit.PerformClick(), Click("Yes"))
        Assert.True(main.IsDisposed)
        main = Start()
        Try
            Dim mir As Mirror = CType(Node(main, "New Profile (1)", "Loaded").Tag, Mirror)
            Assert.Equal("kept", mir.Description)
            Assert.Equal(3, mir.NumberCount)
            Assert.NotNull(Node(main, "New Profile (1)", "Loaded", "Loaded (1)"))
            ' Default stays the first root node after the restart, ahead of the profile that was
            ' added.
            Assert.Equal("Default", main.trvMyMirrors.Nodes(0).Text)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

End Class
