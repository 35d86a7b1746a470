Imports System.Threading
Imports System.Collections.Generic

''' <summary>
''' Runs the program's forms for the tests on one thread, as the program runs them, and answers
''' the modal dialogs that open on the way: each one goes to the next handler given, or is closed.
''' </summary>
Public Module Ui

    Private uiThread As Thread
    Private work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private pending As New Queue(Of Action(Of Form))
    Private seen As New List(Of Form)
    Public Dialogs As New List(Of String)
    Private ticksOpen As Integer
    Private lastStuck As Form
    ' Exceptions that reached the forms' message loop, where the program would show them to a user
    ' (Mono only prints them)
    Private loopErrors As New System.Text.StringBuilder

    Public ReadOnly Property Folder() As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    ''' <summary>Runs act on the forms' thread; handlers answer the dialogs it opens, in order.</summary>
    Public Sub Run(ByVal act As Action, ByVal ParamArray handlers() As Action(Of Form))
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each a As Action In work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            AddHandler Application.ThreadException, Sub(sender, e) loopErrors.AppendLine(e.Exception.ToString())
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        work.Add(Sub()
                     Dim timer As New System.Windows.Forms.Timer()
                     Try
                         Dialogs.Clear()
                         pending = New Queue(Of Action(Of Form))(handlers)
                         AddHandler timer.Tick, AddressOf Answer
                         timer.Interval = 50
                         timer.Start()
                         act()
                         Application.DoEvents()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         timer.Dispose()
                         done.Set()
                     End Try
                 End Sub)
        ' Mono was seen to wait for ever for an X event while a tree view scrolled; a forms' thread
        ' stuck for minutes ends the run as a crash, and .ci/test runs the class again
        If Not done.WaitOne(TimeSpan.FromMinutes(5)) Then Environment.FailFast("The forms' thread is stuck")
        If failure IsNot Nothing Then Throw New Exception("On the forms' thread", failure)
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        ' The newest dialog that its handler left open (a file dialog, say, under a message box that was
        ' closed) is closed after about ten seconds, so no run hangs
        Dim stuck As Form = seen.FindLast(Function(s) s.Modal AndAlso s.Visible)
        If stuck IsNot lastStuck Then ticksOpen = 0
        lastStuck = stuck
        ticksOpen += 1
        If stuck IsNot Nothing AndAlso ticksOpen > 200 Then stuck.Close()
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                ticksOpen = 0
                seen.Add(f)
                Dialogs.Add(f.GetType().Name & ": " & TextOf(f))
                If pending.Count > 0 Then
                    f.BeginInvoke(pending.Dequeue(), f) ' after this tick, so a dialog it opens is answered too
                Else
                    f.Close()
                End If
                Return
            End If
        Next
    End Sub

    ''' <summary>A dialog's title and message (a message box keeps its text in a field).</summary>
    Public Function TextOf(ByVal f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return f.Text & If(field Is Nothing, "", " | " & CStr(field.GetValue(f)))
    End Function

    ''' <summary>Clicks the button of a dialog whose text is caption.</summary>
    Public Function Click(ByVal caption As String) As Action(Of Form)
        Return Sub(f As Form) FindButton(f, caption).PerformClick()
    End Function

    Private Function FindButton(ByVal parent As Control, ByVal caption As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = caption Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, caption)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Starts the program's main form as a fresh machine would: no settings file, no trial count.
    ''' The trial welcome is answered with OK.
    ''' </summary>
    Public Function StartFresh() As frmMain
        Run(Sub()
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\wellaren", False)
                If File.Exists(Path.Combine(Folder, "Data", "settings.dat")) Then File.Delete(Path.Combine(Folder, "Data", "settings.dat"))
                If File.Exists(Path.Combine(Folder, "errors.txt")) Then File.Delete(Path.Combine(Folder, "errors.txt"))
                loopErrors.Clear()
            End Sub)
        Return Start()
    End Function

    ''' <summary>Starts the main form with what is on disk now.</summary>
    Public Function Start() As frmMain
        Dim main As frmMain = Nothing
        Run(Sub()
                main = New frmMain()
                main.Show()
            End Sub)
        Return main
    End Function

    ''' <summary>File > Exit, answering "Are you sure?" with Yes.</summary>
    Public Sub Quit(ByVal main As frmMain)
        If main.IsDisposed Then Return
        Run(Sub() main.Close(), Click("Yes"))
    End Sub

    ''' <summary>Calls a control's or component's protected event method, as a user's action would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>Clicks the toolbar's My Computer toggle (on the forms' thread).</summary>
    Public Sub ToggleExplorer(ByVal main As frmMain)
        Dim bar As ToolBar = main.mainToolBar.tbrButtonsToolbar
        Dim at As System.Drawing.Rectangle = main.mainToolBar.tlbToggleMyComputerExplorer.Rectangle
        Raise(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, at.X + 2, at.Y + 2, 0))
        Raise(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, at.X + 2, at.Y + 2, 0))
    End Sub

    ''' <summary>Selects, in the reflection view, each folder down to the source folder.</summary>
    Public Function Navigate(ByVal main As frmMain, ByVal folder As String) As TreeNode
        Dim node As TreeNode = main.trvReflecExpl.Nodes(0)
        main.trvReflecExpl.SelectedNode = node
        For Each part As String In folder.TrimStart("/"c).Split("/"c)
            Dim found As TreeNode = Nothing
            node.Expand()
            For Each child As TreeNode In node.Nodes
                If child.Text = part Then found = child
            Next
            Assert.NotNull(found)
            node = found
            main.trvReflecExpl.SelectedNode = node
        Next
        Return node
    End Function

    Public Function Errors() As String
        Dim p As String = Path.Combine(Folder, "errors.txt")
        Return If(File.Exists(p), File.ReadAllText(p), "") & loopErrors.ToString()
    End Function

End Module
