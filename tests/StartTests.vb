''' <summary>
''' Covers start-up and the Help menu: the trial welcome on a fresh start, the activation form after
''' repeated starts, the About version, a refused activation key, and error reporting through
''' GoferTools. Each test reads the Dialogs list that Run fills with the type and text of every
''' modal form that opened.
''' </summary>
Public Class StartTests

    <Fact()> Public Sub StartShowsTrialWelcomeThenDefaultProfile()
        Dim main As frmMain = StartFresh()
        Try
            Assert.Contains("frmTrialWelcome: Welcome", Dialogs)
            Assert.Equal("Default", main.trvMyMirrors.Nodes(0).Text)
            Assert.True(main.Visible)
            Assert.Equal("", Errors())
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub FourteenUsesThenActivationFormAndActivateLaterEnds()
        Dim main As frmMain = StartFresh()
        Quit(main)
        ' StartFresh is the first use and this loop makes uses 2 to 14, each showing the welcome;
        ' the next start goes through Application.Run.
        For i As Integer = 2 To 14
            main = Start()
            Assert.Equal("frmTrialWelcome: Welcome", Dialogs(0))
            Quit(main)
        Next
        ' As Sub Main runs it: the message loop ends when the form closes itself on "Activate Later".
        Run(Sub() Application.Run(New frmMain()), Click("Activate Later"))
        Assert.StartsWith("frmActivateProduct", Dialogs(0))
    End Sub

    <Fact()> Public Sub HelpAboutShowsVersion()
        Dim main As frmMain = StartFresh()
        Try
            Dim version As String = ""
            Run(Sub() main.mnuHelpAbout.PerformClick(), Sub(f)
                                                      version = CType(f, frmAbout).lblVersion.Text
                                                      f.Close()
                                                  End Sub)
            Assert.Equal("Version: 1.2.1", version)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub HelpActivateRefusesAWrongCodeAndStaysATrial()
        Dim main As frmMain = StartFresh()
        Try
            Run(Sub() main.mnuHelpActivate.PerformClick(),
                Sub(f)
                    CType(f, frmActivateProduct).txtActivationCode.Text = "not a key"
                    ' Activate Now with a bad key opens a message box while no handler is left, so
                    ' the timer tick closes it and the handler goes on to Activate Later.
                    Click("Activate Now")(f)
                    Click("Activate Later")(f)
                End Sub)
            Assert.StartsWith("frmActivateProduct", Dialogs(0))
            Assert.Contains("The activation key is not valid", Dialogs(1))
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact()> Public Sub HandleErrorAppendsToErrorsFileAndShowsDialog()
        ' Starting fresh and quitting clears the errors file, so both messages must come from the
        ' two calls below, each of which also opens one error dialog.
        Quit(StartFresh())
        Run(Sub()
                Dim gofer As New Gofer.GoferTools()
                gofer.HandleError("first fault")
                gofer.HandleError("second fault")
            End Sub)
        Assert.Contains("first fault", Errors())
        Assert.Contains("second fault", Errors())
        Assert.Equal(2, Dialogs.FindAll(Function(d) d.StartsWith("frmErrorDlg")).Count)
    End Sub

End Class
