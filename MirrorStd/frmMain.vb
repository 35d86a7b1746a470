' Declares the application's main window: references to its menus, tree and list views, panels,
' status bar, tray icon, tooltip and timers, plus state fields for the current mirror and
' reflection, a restore target, drive data, a busy animation and an info popup. Execution starts
' at the shared Main, which builds the form and hands it to Application.Run. The constructor runs
' the base constructor, then InitializeComponent. Dispose releases the components container before
' the base class tears down the controls and window handle.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaring these fields WithEvents means any method with a Handles clause naming one is
    ''' hooked to that control's events automatically each time the field is assigned, and unhooked
    ''' from the old instance.
    ''' </summary>
    Friend WithEvents mnuEditRemoveMirror As System.Windows.Forms.MenuItem
    Friend WithEvents trvMyComputer As System.Windows.Forms.TreeView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageListFileSystemTreeView As System.Windows.Forms.ImageList
    Friend WithEvents lblRefreshMyComputer As System.Windows.Forms.Label
    Friend WithEvents lblMyComputerUp As System.Windows.Forms.Label
    Friend WithEvents cmbAddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuHelpActivate As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents panel5 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick through the message loop on the UI thread, so its
    ''' handler can touch controls without Invoke.
    ''' </summary>
    Friend WithEvents TimerBusyAnim As System.Windows.Forms.Timer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpUserGuide As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The StatusBarPanel fields show only when the status bar's ShowPanels is True; otherwise its
    ''' single Text is shown.
    ''' </summary>
    Friend WithEvents stsbMain As System.Windows.Forms.StatusBar
    Friend WithEvents mnuFileNewMirror As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents txtSelMirDesc As System.Windows.Forms.TextBox
    Friend WithEvents mnuFileLoadMirror As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSaveMirrorAs As System.Windows.Forms.MenuItem
    Friend WithEvents ImageListMyMirrorExplorer As System.Windows.Forms.ImageList
    Friend WithEvents PanelMyMirrors As System.Windows.Forms.Panel
    Friend WithEvents ImageListMain As System.Windows.Forms.ImageList
    Friend WithEvents trvMyMirrors As System.Windows.Forms.TreeView
    Friend WithEvents mainToolBar As ButtonsMenu
    Friend WithEvents PanelMyComputer As System.Windows.Forms.Panel
    Friend WithEvents pnlMirrorExplorerRight As System.Windows.Forms.Panel
    Friend WithEvents pnlMirrorInfoProfile As System.Windows.Forms.Panel
    Friend WithEvents txtSelReflecLocation As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lnkSelReflecListOfItemsNotReflected As System.Windows.Forms.LinkLabel
    Friend WithEvents lstMirrorInfo As System.Windows.Forms.ListView
    Friend WithEvents SplitterMain As System.Windows.Forms.Splitter
    Friend WithEvents pnlMirrorInfoReflec As System.Windows.Forms.Panel
    Friend WithEvents lblSelReflecName As System.Windows.Forms.Label
    Friend WithEvents lstMirrorInfoReflecs As System.Windows.Forms.ListView
    Friend WithEvents pnlMirrorInfoReflectionExplorer As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSelReflecDate As System.Windows.Forms.Label
    Friend WithEvents lblSelReflecNrItems As System.Windows.Forms.Label
    Friend WithEvents lblSelReflecSize As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents trvReflecExpl As System.Windows.Forms.TreeView
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lstReflecExpl As System.Windows.Forms.ListView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewProgramOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExportMirror As System.Windows.Forms.MenuItem
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents lblTopHeader As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents mnuTasksReflectNow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTasksRestoreFull As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A NotifyIcon shows its icon in the notification area only while its Visible property is
    ''' True.
    ''' </summary>
    Friend WithEvents NotifyIconMain As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditEditMirror As System.Windows.Forms.MenuItem
    Friend WithEvents lstMyComputer As System.Windows.Forms.ListView
    Friend WithEvents mnuEditProfilesAddNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditProfilesRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditProfilesRename As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanelInfo As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pnlTopHeader As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlMirrorBar As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlMiddleHeader As System.Windows.Forms.Panel
    Friend WithEvents StatusBarPanelTips As System.Windows.Forms.StatusBarPanel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlMirrorInfoHeader As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblSelMirName As System.Windows.Forms.Label
    Friend WithEvents lblSelMirLastReflcDate As System.Windows.Forms.Label
    Friend WithEvents lblSelMirStatus As System.Windows.Forms.Label
    Friend WithEvents lblSelMirReflecCount As System.Windows.Forms.Label
    Friend WithEvents lblSelMirReflecsSize As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlReflectionInfoHeader As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' These three text values are fixed literals, assigned as field initializers when each form
    ''' instance is built.
    ''' </summary>
    Private mirrorAppName As String = "Mirror 2005 Standard Edition"
    Private version As String = "1.2.1"
    Private build As String = "300805 - 2203"

    Private gofer As New Gofer.GoferTools

    Private programSettingsFilename As String = ""
    Private programSettings As New MainProgramSettings

    ''' <summary>
    ''' Unlike the other state fields this one is Public, so any code holding the form can reach the
    ''' same MirrorFileManager instance.
    ''' </summary>
    Public mirFileMan As New MirrorFileManager
    ''' <summary>
    ''' Both selections start as Nothing, so any code reading them before they are assigned must
    ''' test for Nothing first.
    ''' </summary>
    Private mirrorToEdit As Mirror = Nothing
    Private currentSelectedReflection As MirrorReflection = Nothing
    ''' <summary>
    ''' The restore fields start as False, blank and Nothing; the path string and the FileInfo are
    ''' separate fields, so code that sets one does not change the other.
    ''' </summary>
    Private restoreFile As Boolean = False
    Private reflectionDriveOrDirectoryToRestore As String = ""
    Private reflectionFileToRestore As IO.FileInfo = Nothing

    Private handletrvMyComputerExpandEvent As Boolean = True
    Private handletrvReflectionExplorerExpandEvent As Boolean = True

    ''' <summary>
    ''' ManagementObjectCollection is a System.Management (WMI) result type that implements
    ''' IDisposable; it starts as Nothing here.
    ''' </summary>
    Private drivesCollection As System.Management.ManagementObjectCollection = Nothing
    Private refreshDriveCollection As Boolean = False

    Private lastSelectedMyComputerNode As TreeNode = Nothing

    Private systemShutdown As Boolean = False

    Private animLocation As String = ""
    Private animMaxCount As Integer = 4
    Private animCurrent As Integer = 1

    Private maxNumberOfUses As Integer = 14
    Private quitWithPrompt As Boolean = True

    ''' <summary>
    ''' Windows Forms binds a form to the thread that creates its window handle. This form must be
    ''' shown and updated only from that one thread; infoPopupTimer ticks on it.
    ''' </summary>
    Private infoDlg As New frmInfoPopup
    ''' <summary>
    ''' The timer starts as Nothing, so its Tick cannot fire until an instance is created and
    ''' assigned; infoPopupStep begins at 0.
    ''' </summary>
    Private infoPopupTimer As System.Windows.Forms.Timer = Nothing
    Private infoPopupStep As Integer = 0

    Private infoDlgShown As Boolean = False

    Private lstMyComputerSelectedFolder As TreeNode = Nothing
    Private lstMyComputerSelectedFile As IO.FileInfo = Nothing

    ''' <summary>
    ''' Win32 values meant for the fMask and nShow members of the structure passed to
    ''' ShellExecuteEx.
    ''' </summary>
    Private Const SEE_MASK_INVOKEIDLIST As Integer = 12
    Private Const SW_SHOW As Integer = 5

    ''' <summary>
    ''' Declare Ansi marshals string members as single-byte ANSI text. The Alias gives the entry
    ''' name looked up in shell32.dll, while ShellExecuteEX is the name callers use inside this
    ''' class.
    ''' </summary>
    Private Declare Ansi Function ShellExecuteEX Lib "shell32.dll" Alias "ShellExecuteEx" (ByVal SEI As SHELLEXECUTEINFO) As Long

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread; without it COM-based
    ''' features such as the clipboard, drag and drop and common dialogs can fail.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Run makes this form the main form and pumps messages on the calling thread; it returns
        ' only after the form closes, ending the process's UI loop.
        Application.Run(New frmMain())
    End Sub

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' VB runs the class's field initializers right after this call and before the rest of the
        ' constructor. The New objects in gofer, programSettings, mirFileMan and infoDlg therefore
        ' already exist when InitializeComponent runs.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call. When it is False, other managed
        ' objects may already be finalized and must not be touched, so only the base call runs.
        If disposing Then
            ' components stays Nothing when no designer component was added, and this check avoids
            ' a NullReferenceException in that case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so the form's child controls and window handle are
        ' released whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

End Class
