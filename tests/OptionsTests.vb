''' <summary>
''' Drives the main form through its menus, its tray icon and the program-options dialog as a user
''' would, then checks what the user sees and what is still there after a restart. Each test starts
''' a fresh form and builds mirrors with NewMirror. When a test needs a reflection, ReadyToReflect
''' first points the mirror at a one-file source. Actions run inside Run blocks, whose extra
''' Action(Of Form) handlers answer the dialogs that open, in the order they open. Pump keeps
''' messages flowing until a condition holds or a deadline passes, so timers and popups move on
''' inside the same block. Tests that call Quit and then Start check that the second instance reads
''' what the first one saved.
''' </summary>
Public Class OptionsTests

    <Fact()> Public Sub ReflectionPopupSlidesInBottomRightOnFormsThreadThenHidesAndOptionOffGivesNone()
        Dim main As frmMain = StartFresh()
        Try
            Dim mir As Mirror = NewMirror(main, "Opt Popup")
            ReadyToReflect(mir)
            Dim popup As frmInfoPopup = Nothing
            Dim ownThread As Boolean, shownAt As DateTime, goneAfter As Double
            Run(Sub()
                    Pump(20, Function() ShownPopup() Is Nothing) ' one left sliding out by an earlier test
                    main.trvMyMirrors.SelectedNode = mir.myTreeNode
                    main.mnuTasksReflectNow.PerformClick()
                    ' Waits up to 20 seconds for the popup that the completed reflection shows.
                    Pump(20, Function() ShownPopup() IsNot Nothing)
                    popup = ShownPopup()
                    shownAt = DateTime.Now
                    ' The condition is never true, so this only lets 1.5 seconds of messages run
                    ' while the popup slides in.
                    Pump(1.5, Function() False)
                    ' InvokeRequired is False only when the popup's handle belongs to the thread
                    ' running this block, which is the forms' thread.
                    ownThread = popup IsNot Nothing AndAlso Not popup.InvokeRequired
                End Sub)
            Assert.NotNull(popup)
            Assert.True(ownThread)
            Assert.Equal("Reflection Completed: Opt Popup", popup.lblInfoText.Text)
            ' The popup's right and bottom edges must equal the working area's width and height,
            ' which puts it in the bottom-right corner of the primary screen.
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width, popup.Right)
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Height, popup.Bottom)
            Run(Sub()
                    Pump(20, Function() ShownPopup() Is Nothing)
                    ' Time from first seeing the popup until it is no longer visible.
                    goneAfter = (DateTime.Now - shownAt).TotalSeconds
                End Sub)
            Assert.Null(ShownPopup())
            ' The popup lives 101 ticks of 50 ms; in a loaded run Mono's timer ended it after 3.3 s
            Assert.InRange(goneAfter, 2, 15)

            ' Unchecks Show Info Popups and saves with OK, so the next reflection must finish
            ' without a popup.
            Run(Sub() main.mnuViewProgramOptions.PerformClick(), Sub(f)
                                                                   CType(f, frmProgramSettings).chbGenShowInfoPopups.Checked = False
                                                                   CType(f, frmProgramSettings).btnOK.PerformClick()
                                                               End Sub)
            ' Each reflection adds one child node under the mirror, so this count tells when the
            ' next reflection has finished.
            Dim reflections As Integer = mir.myTreeNode.Nodes.Count
            Dim seen As Boolean
            Run(Sub()
                    main.mnuTasksReflectNow.PerformClick()
                    Pump(20, Function() mir.myTreeNode.Nodes.Count > reflections)
                    ' Gives a popup one more second to appear before it is checked that none did.
                    Pump(1, Function() False)
                    seen = ShownPopup() IsNot Nothing
                End Sub)
            Assert.Equal(reflections + 1, mir.myTreeNode.Nodes.Count)
            Assert.False(seen)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub ShortcutPickedInOptionsReflectsFromTrayIntoMainTreeAlsoAfterRestartAndRename()
        Dim main As frmMain = StartFresh()
        Dim mir As Mirror = NewMirror(main, "Opt Shortcut")
        ReadyToReflect(mir)
        ' Later lets the settings handler finish its clicks before the selector opened by Add
        ' Shortcut is answered by Pick.
        Run(Sub() main.mnuViewProgramOptions.PerformClick(), Later(Sub(f)
                                                                     CType(f, frmProgramSettings).btnAddShortcut.PerformClick()
                                                                     CType(f, frmProgramSettings).btnOK.PerformClick()
                                                                 End Sub), Pick("Opt Shortcut"))
        ' The tray's Reflect Now! submenu lists a "Shortcuts" header, a separator, then each
        ' shortcut as "profile / mirror".
        Assert.Equal(New String() {"Shortcuts", "-", "Default / Opt Shortcut"}, ReflectFromTray(main, mir))
        ' The first reflection of a mirror is named with "(1)".
        Assert.Equal("Opt Shortcut (1)", main.trvMyMirrors.Nodes(0).Nodes(0).Nodes(0).Text)
        Quit(main)

        ' Start, unlike StartFresh, keeps the files saved by the instance just quit.
        main = Start()
        Try
            RenameProfile(main, "Work")
            ' The mirror is read again from the restarted tree, because the old object belongs to
            ' the form that was quit.
            mir = CType(main.trvMyMirrors.Nodes(0).Nodes(0).Tag, Mirror)
            ' After the rename, the shortcut entry shows the new profile name.
            Assert.Equal(New String() {"Shortcuts", "-", "Work / Opt Shortcut"}, ReflectFromTray(main, mir))
            ' The second reflection is numbered 2 and sits second, so the reflection from before
            ' the restart was kept.
            Assert.Equal("Opt Shortcut (2)", main.trvMyMirrors.Nodes(0).Nodes(0).Nodes(1).Text)
            Run(Sub()
                    main.trvMyMirrors.SelectedNode = mir.myTreeNode
                    ' Removing a mirror asks for confirmation; "Yes" must leave the profile empty.
                    main.mnuEditRemoveMirror.PerformClick()
                End Sub, Click("Yes"))
            Assert.Equal(0, main.trvMyMirrors.Nodes(0).Nodes.Count)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub RenamedProfileKeepsItsMirrorsAfterRebuildAndRestart()
        Dim main As frmMain = StartFresh()
        NewMirror(main, "Opt Profile")
        RenameProfile(main, "Work")
        ' Adding and removing a profile rebuilds the tree from the mirror files.
        Run(Sub()
                ' Adds "New Profile (1)" and removes it again, answering the confirmation with OK.
                ' The rebuild must keep the renamed profile and its mirror.
                main.mnuEditProfilesAddNew.PerformClick()
                For Each n As TreeNode In main.trvMyMirrors.Nodes
                    If n.Text = "New Profile (1)" Then main.trvMyMirrors.SelectedNode = n
                Next
                main.mnuEditProfilesRemove.PerformClick()
            End Sub, Click("OK"))
        Assert.Equal("Work", main.trvMyMirrors.Nodes(0).Text)
        Assert.Equal("Opt Profile", main.trvMyMirrors.Nodes(0).Nodes(0).Text)
        Quit(main)
        main = Start()
        Try
            Assert.Equal(1, main.trvMyMirrors.Nodes.Count)
            Assert.Equal("Work", main.trvMyMirrors.Nodes(0).Text)
            Assert.Equal("Opt Profile", main.trvMyMirrors.Nodes(0).Nodes(0).Text)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub OptionsAndShortcutOrderAreSavedAndReadAtNextStart()
        Dim main As frmMain = StartFresh()
        NewMirror(main, "Opt One")
        NewMirror(main, "Opt Two")
        NewMirror(main, "Opt Three")
        ' The location is emptied so that finding New Mirror.mir there later proves the new mirror
        ' was made in it.
        Dim location As String = Folder("opt-location")
        For Each old As String In Directory.GetFiles(location)
            File.Delete(old)
        Next
        Run(Sub() main.mnuViewProgramOptions.PerformClick(), Later(Sub(f)
                                                               Dim o As frmProgramSettings = CType(f, frmProgramSettings)
                                                               o.txtGenDefaultMirPath.Text = location
                                                               ' Follows the shortcut-options link before the
                                                               ' shortcut list and its buttons are used.
                                                               ClickLink(o.lnkTSKBShortcutsOptions)
                                                               o.chbGeneralMinToTray.Checked = False
                                                               o.chbGenShowHelpLinks.Checked = False
                                                               o.chbGenShowInfoPopups.Checked = False
                                                               ' Each click opens a mirror selector, answered in
                                                               ' turn by Pick("Opt One"), Pick("Opt Two") and
                                                               ' Pick("Opt Three").
                                                               o.btnAddShortcut.PerformClick()
                                                               o.btnAddShortcut.PerformClick()
                                                               o.btnAddShortcut.PerformClick()
                                                               ' One, Two, Three: Three goes up, Two goes down, One is removed.
                                                               o.lstTaskbarShorcuts.Items(2).Selected = True
                                                               o.btnShortcutUp.PerformClick()
                                                               ' After Up the list reads One, Three, Two, so index
                                                               ' 2 is Two again.
                                                               o.lstTaskbarShorcuts.Items(2).Selected = True
                                                               o.btnShortcutDown.PerformClick()
                                                               o.lstTaskbarShorcuts.Items(0).Selected = True
                                                               o.btnRemoveShortcut.PerformClick()
                                                               ' A mirror picked, then its profile: no shortcut is added.
                                                               o.btnAddShortcut.PerformClick()
                                                               o.btnOK.PerformClick()
                                                           End Sub), Pick("Opt One"), Pick("Opt Two"), Pick("Opt Three"), Sub(f)
                                                                                                                             Dim s As frmSelectMirror = CType(f, frmSelectMirror)
                                                                                                                             ' Selecting the first mirror and then its profile
                                                                                                                             ' leaves a profile node selected when OK is clicked.
                                                                                                                             s.trvMyMirrors.SelectedNode = s.trvMyMirrors.Nodes(0).Nodes(0)
                                                                                                                             s.trvMyMirrors.SelectedNode = s.trvMyMirrors.Nodes(0)
                                                                                                                             s.btnOK.PerformClick()
                                                                                                                         End Sub)
        Quit(main)
        main = Start()
        Try
            Dim shown As New List(Of String)
            ' Reopens the options after the restart, records what they show and cancels, so
            ' nothing is saved again.
            Run(Sub() main.mnuViewProgramOptions.PerformClick(), Sub(f)
                                                                   Dim o As frmProgramSettings = CType(f, frmProgramSettings)
                                                                   shown.Add(o.txtGenDefaultMirPath.Text)
                                                                   ' Joins the three check states with spaces, for
                                                                   ' example "False False False".
                                                                   shown.Add(o.chbGeneralMinToTray.Checked & " " & o.chbGenShowHelpLinks.Checked & " " & o.chbGenShowInfoPopups.Checked)
                                                                   ClickLink(o.lnkTSKBShortcutsOptions)
                                                                   For Each item As ListViewItem In o.lstTaskbarShorcuts.Items
                                                                       ' The second column of each shortcut row holds the
                                                                       ' mirror name.
                                                                       shown.Add(item.SubItems(1).Text)
                                                                   Next
                                                                   o.btnCancel.PerformClick()
                                                               End Sub)
            Assert.Equal(New String() {location, "False False False", "Opt Three", "Opt Two"}, shown.ToArray())

            ' The next New Mirror is made in the default location; its settings show no help links.
            Dim helpLinkShown As Boolean = True
            ' The first dialog is answered with OK, then the mirror settings form is read and
            ' closed.
            Run(Sub() main.mnuFileNewMirror.PerformClick(), Click("OK"), Sub(f)
                                                                            helpLinkShown = CType(f, frmMirrorSettings).lnkHelpWhatIsMirror2.Visible
                                                                            f.Close()
                                                                        End Sub)
            Assert.True(File.Exists(Path.Combine(location, "New Mirror.mir")))
            Assert.False(helpLinkShown)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub TrayShowMirrorAndQuitAskingAndSaving()
        Dim main As frmMain = StartFresh()
        ' Minimizing needs a window manager, which Xvfb lacks: Show Mirror is clicked on a normal window.
        Run(Sub()
                ' A profile added here must still be there after quitting through the tray.
                main.mnuEditProfilesAddNew.PerformClick()
                TrayMenu(main, "Show Mirror").PerformClick()
            End Sub)
        Assert.Equal(FormWindowState.Normal, main.WindowState)

        ' Answering "No" to the quit question must leave the main form open.
        Run(Sub() TrayMenu(main, "Quit").PerformClick(), Click("No"))
        Assert.Contains("Are you sure?", Dialogs(0))
        Assert.False(main.IsDisposed)
        Run(Sub() TrayMenu(main, "Quit").PerformClick(), Click("Yes"))
        Assert.True(main.IsDisposed)
        main = Start()
        Try
            ' The added profile is second, after the default profile.
            Assert.Equal("New Profile (1)", main.trvMyMirrors.Nodes(1).Text)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    ''' <summary>File > New Mirror in the default location, its settings dialog cancelled.</summary>
    Private Function NewMirror(ByVal main As frmMain, ByVal name As String) As Mirror
        ' Deletes any mirror file left over with this name, so the new mirror is saved under
        ' exactly this name.
        Dim file As String = Path.Combine(Folder(Path.Combine("Data", "Mirrors")), name & ".mir")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Run(Sub()
                ' Selects the first profile so that the new mirror is added to it.
                main.trvMyMirrors.SelectedNode = main.trvMyMirrors.Nodes(0)
                main.mnuFileNewMirror.PerformClick()
            End Sub, Sub(f)
                         CType(f, frmNewMirror).txtName.Text = name
                         CType(f, frmNewMirror).btnOK.PerformClick()
                     End Sub, Click("Cancel"))
        ' Finds the mirror by its node text in the first profile, and returns Nothing if no node
        ' matches.
        For Each n As TreeNode In main.trvMyMirrors.Nodes(0).Nodes
            If n.Text = name Then Return CType(n.Tag, Mirror)
        Next
        Return Nothing
    End Function

    ''' <summary>Edit > Profiles > Rename on the first profile, typing name into the label editor.</summary>
    Private Sub RenameProfile(ByVal main As frmMain, ByVal name As String)
        Run(Sub()
                main.trvMyMirrors.SelectedNode = main.trvMyMirrors.Nodes(0)
                main.mnuEditProfilesRename.PerformClick()
                ' While a label is being edited, the TreeView holds its edit box as a child
                ' TextBox; the new name is typed into it.
                For Each c As Control In main.trvMyMirrors.Controls
                    If TypeOf c Is TextBox Then c.Text = name
                Next
                ' EndEdit(False) commits the edit instead of cancelling it.
                main.trvMyMirrors.Nodes(0).EndEdit(False)
            End Sub)
    End Sub

    ''' <summary>Clicks the tray's Reflect Now! entry of mir, waits for the reflection and returns the entries.</summary>
    Private Function ReflectFromTray(ByVal main As frmMain, ByVal mir As Mirror) As String()
        Dim entries As New List(Of String)
        ' The child count taken before the click tells when the new reflection node has been
        ' added.
        Dim reflections As Integer = mir.myTreeNode.Nodes.Count
        Run(Sub()
                For Each mi As MenuItem In TrayMenu(main, "Reflect Now!").MenuItems
                    entries.Add(mi.Text)
                    ' Every entry is recorded, but only the one ending in " / " plus the mirror's
                    ' name is clicked, whatever profile it names.
                    If mi.Text.EndsWith(" / " & mir.Name) Then mi.PerformClick()
                Next
                Pump(20, Function() mir.myTreeNode.Nodes.Count > reflections)
            End Sub)
        Return entries.ToArray()
    End Function

    ''' <summary>A source folder with one file and an empty destination, reflected with relative paths.</summary>
    Private Sub ReadyToReflect(ByVal mir As Mirror)
        Dim source As String = Folder("opt-source")
        File.WriteAllText(Path.Combine(source, "a.txt"), "a")
        Dim destination As String = Folder("opt-destination")
        ' Deletes the destination with its contents and creates it again, so each reflection
        ' starts into an empty folder.
        Directory.Delete(destination, True)
        Directory.CreateDirectory(destination)
        mir.DestinationPath = destination
        mir.ReflectOriginalFS = False
        ' The source is keyed by its path, both in the included items and as the root for relative
        ' paths.
        mir.IncludedItems.Add(source, New DirectoryInfo(source))
        mir.RelativePaths.Add(source, New DirectoryInfo(source))
    End Sub

    Private Function Folder(ByVal name As String) As String
        Dim p As String = Path.Combine(Ui.Folder, name)
        ' CreateDirectory does nothing when the folder already exists, so callers always get a
        ' usable path.
        Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>A handler that answers after the dialog's handler has returned, so that the dialogs
    ''' it opens in turn are answered too.</summary>
    Private Function Later(ByVal answer As Action(Of Form)) As Action(Of Form)
        ' BeginInvoke queues the answer on the form's thread, so it runs only after the current
        ' handler returns.
        Return Sub(f As Form) f.BeginInvoke(New MethodInvoker(Sub() answer(f)))
    End Function

    Private Sub ClickLink(ByVal link As LinkLabel)
        ' LinkLabel has no public click method, so the protected OnLinkClicked is invoked through
        ' reflection with the first link, raising LinkClicked as a click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    ''' <summary>frmSelectMirror: picks the mirror called name and clicks OK.</summary>
    Private Function Pick(ByVal name As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim s As frmSelectMirror = CType(f, frmSelectMirror)
                   ' Searches only the first profile's mirrors; if none matches, OK is clicked
                   ' with whatever selection the dialog already had.
                   For Each n As TreeNode In s.trvMyMirrors.Nodes(0).Nodes
                       If n.Text = name Then s.trvMyMirrors.SelectedNode = n
                   Next
                   s.btnOK.PerformClick()
               End Sub
    End Function

    ''' <summary>Right-clicks the tray icon (on the forms' thread) and returns the menu item called text.</summary>
    Private Function TrayMenu(ByVal main As frmMain, ByVal text As String) As MenuItem
        ' Invokes the protected OnMouseDown with the right button, so the icon's MouseDown
        ' handlers run as for a right click before the context menu is searched.
        GetType(NotifyIcon).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(main.NotifyIconMain, New Object() {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
        For Each mi As MenuItem In main.NotifyIconMain.ContextMenu.MenuItems
            If mi.Text = text Then Return mi
        Next
        Return Nothing
    End Function

    Private Function ShownPopup() As frmInfoPopup
        ' A popup counts only while it is visible, so one that has already slid out and been
        ' hidden is ignored.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmInfoPopup AndAlso f.Visible Then Return CType(f, frmInfoPopup)
        Next
        Return Nothing
    End Function

    ''' <summary>Keeps the forms' message loop running until done() or the seconds have passed.</summary>
    Private Sub Pump(ByVal seconds As Double, ByVal done As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        ' done is checked before each pause, so a condition that already holds returns at once;
        ' otherwise messages are pumped every 20 ms.
        While DateTime.Now < until AndAlso Not done()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

End Class
