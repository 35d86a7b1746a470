Imports Gofer
Imports System.IO
Imports MirrorCompress

''' <summary>
''' A backup profile. Every setting that is saved lives in the items Hashtable. Every other field is
''' marked NonSerialized and holds runtime state only: timers, watchers, threads and form
''' references. When a runtime formatter restores the object, neither the constructor nor field
''' initializers run, so those fields come back as Nothing or False. The caller has to set frm and
''' myTreeNode again.
''' </summary>
<Serializable()> _
Public Class Mirror

    <NonSerialized()> Public gofer As New GoferTools
    <NonSerialized()> Public myTreeNode As TreeNode = Nothing

    <NonSerialized()> Private myTimer As New Timer() ' timer on tick event
    <NonSerialized()> Public frm As frmMain = Nothing ' reference to the main form
    ''' <summary>
    ''' True while a StartReflecting or StartInitializingForMirrorChanges worker is copying. It
    ''' blocks timer-driven and new runs.
    ''' </summary>
    <NonSerialized()> Public busyReflecting As Boolean = False
    <NonSerialized()> Public myProgressBar As ProgressBar = Nothing
    <NonSerialized()> Public myStatusInfo As String = ""

    <NonSerialized()> Private myThread As Threading.Thread = Nothing
    ''' <summary>
    ''' The last reflection built by a worker, handed to the completion handlers on the UI thread.
    ''' </summary>
    <NonSerialized()> Private newReflection As MirrorReflection = Nothing

    ''' <summary>
    ''' Not saved with the mirror.
    ''' </summary>
    <NonSerialized()> Public datesReflectedList As New ArrayList ' list of dates that have already had new reflections created.

    ' for watching files for change
    <NonSerialized()> Public fileWatchers As Hashtable = Nothing
    ''' <summary>
    ''' Filled by FileSystemOnChange on watcher threads and drained by ProcessEventQueue on
    ''' eventQueueThread, so it is a synchronized queue: a Dequeue racing an Enqueue could give Nothing.
    ''' </summary>
    <NonSerialized()> Public eventQueue As Queue = Queue.Synchronized(New Queue)
    <NonSerialized()> Private eventQueueThread As Threading.Thread = Nothing
    ''' <summary>
    ''' Set by ProcessEventQueue while it applies one event.
    ''' </summary>
    <NonSerialized()> Public inUse As Boolean = False

    ''' <summary>
    ''' Holds every persisted setting, keyed by the strings the properties below use. The getters
    ''' convert implicitly, so a key missing from a loaded table reads as Nothing, 0 or False
    ''' instead of throwing. A mistyped key in a new property fails the same quiet way.
    ''' </summary>
    Public items As Hashtable = Nothing

    ' mirror variables

    ' Version
    ' Name
    ' Description
    ' ProfileName
    ' FileName
    ' DateCreated
    ' LastReflectionDate
    ' BackupMethod       - manual or automatic
    ' AutoBackupMethod   - method of performing reflections automatically - by time interval or on file change
    ' AutoBackupTimeInterval
    ' AutoBackupTimeOfDay
    ' AutoBackupDaysOfWeek
    ' AutoBackupEnable
    ' DestPath           - Location where mirror reflections are to be stored
    ' NamingMethod       - naming method for reflection dirs (number or date/time)
    ' NumberCount        - current number count for reflection dirs
    ' Reflections        - Hashtable of reflections | key = name | value = MirrorReflection
    ' - collection included items
    ' - collection relative paths
    ' restore variables
    ' RestoreOriginalLocation      - have a flag for restoring here
    ' RestoreKeepOriginalPaths     - keep original directory structures
    ' RestoreToAnotherLocationPath - define alternate location to restore to.
    ' RestoreOverwriteMethod       - do we overwrite always, never, older, etc...


    Public Sub New()
        ' Seeds every key the properties read, so a new mirror never hits a missing key. Defaults:
        ' manual backups, numbered folders starting at 1, a 30-minute interval, full-path
        ' reflection and no zipping.
        Try

            items = New Hashtable

            items.Add("Version", "0.1")
            items.Add("Name", "New Mirror")
            items.Add("Desc", "")
            items.Add("ProfileName", "Default")
            items.Add("FileName", "")
            items.Add("DateCreated", DateTime.Now)
            items.Add("LastReflectionDate", Nothing)

            items.Add("ReflectOriginalFS", True)

            items.Add("NamingMethod", 0) '  0= #s, 1=Date&time
            items.Add("NumberCount", 1)
            items.Add("BackupMethod", 0) ' 0=manual || 1=Auto
            items.Add("AutoBackupMethod", 0) ' 0=by time || 1=by day and time
            items.Add("AutoBackupTimeInterval", 30) ' 30 minutes
            items.Add("AutoBackupTimeOfDay", DateTime.Now)
            items.Add("AutoBackupDaysOfWeek", New ArrayList)
            items.Add("AutoBackupEnable", False)

            items.Add("DestPath", "")
            items.Add("Reflections", New Hashtable)
            items.Add("IncludedItems", New Hashtable)
            items.Add("RelativePaths", New Hashtable)

            items.Add("ArchiveReflections", False)
            items.Add("ZipCompressionLevel", 5) ' zip compression

            items.Add("AlwaysInitMirror", False)

            items.Add("RestoreToOriginalLocation", True)
            items.Add("RestoreKeepOriginalPaths", True)
            items.Add("RestoreToAnotherLocationPath", "")
            items.Add("RestoreOverwriteMethod", 0) ' 0 - do not overwrite

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

#Region "Properties"

    Public ReadOnly Property Version() As String
        Get
            Return items.Item("Version")
        End Get
    End Property

    Public Property Name() As String
        Get
            Return items.Item("Name")
        End Get
        Set(ByVal Value As String)
            items.Item("Name") = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return items.Item("Desc")
        End Get
        Set(ByVal Value As String)
            items.Item("Desc") = Value
        End Set
    End Property

    Public Property ProfileName() As String
        Get
            Return items.Item("ProfileName")
        End Get
        Set(ByVal Value As String)
            items.Item("ProfileName") = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return items.Item("FileName")
        End Get
        Set(ByVal Value As String)
            items.Item("FileName") = Value
        End Set
    End Property

    Public Property DateCreated() As DateTime
        Get
            Return items.Item("DateCreated")
        End Get
        Set(ByVal Value As DateTime)
            items.Item("DateCreated") = Value
        End Set
    End Property

    Public Property LastReflectionDate() As DateTime
        Get
            ' Reads as DateTime.MinValue until the first reflection, because the constructor
            ' stores Nothing.
            Return items.Item("LastReflectionDate")
        End Get
        Set(ByVal Value As DateTime)
            items.Item("LastReflectionDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' True reproduces each source path under a drive-letter folder. False places items under the
    ''' name of their RelativePaths root.
    ''' </summary>
    Public Property ReflectOriginalFS() As Boolean
        Get
            Return items.Item("ReflectOriginalFS")
        End Get
        Set(ByVal Value As Boolean)
            items.Item("ReflectOriginalFS") = Value
        End Set
    End Property

    ''' <summary>
    ''' 0 numbers reflection folders from NumberCount and 1 adds date and time. Any other value
    ''' leaves the folder named after the mirror only.
    ''' </summary>
    Public Property NamingMethod() As Integer
        Get
            Return items.Item("NamingMethod")
        End Get
        Set(ByVal Value As Integer)
            items.Item("NamingMethod") = Value
        End Set
    End Property

    ''' <summary>
    ''' The next number to try for a numbered reflection folder. StartReflecting moves it past any
    ''' folder that already exists.
    ''' </summary>
    Public Property NumberCount() As Integer
        Get
            Return items.Item("NumberCount")
        End Get
        Set(ByVal Value As Integer)
            items.Item("NumberCount") = Value
        End Set
    End Property

    ' 0=manual || 1=Auto
    Public Property BackupMethod() As Integer
        Get
            ' Manual mirrors show message boxes when a run cannot start; automatic ones only
            ' update the status text.
            Return items.Item("BackupMethod")
        End Get
        Set(ByVal Value As Integer)
            items.Item("BackupMethod") = Value
        End Set
    End Property

    ' 0=by time || 1=by day and time || 2=Continual Sync
    Public Property AutoBackupMethod() As Integer
        Get
            Return items.Item("AutoBackupMethod")
        End Get
        Set(ByVal Value As Integer)
            items.Item("AutoBackupMethod") = Value
        End Set
    End Property

    ' minutes
    Public Property AutoBackupTimeInterval() As Integer
        Get
            ' Read only when automatic reflection is enabled, so a change takes effect on the next
            ' enable.
            Return items.Item("AutoBackupTimeInterval")
        End Get
        Set(ByVal Value As Integer)
            items.Item("AutoBackupTimeInterval") = Value
        End Set
    End Property

    Public Property AutoBackupTimeOfDay() As DateTime
        Get
            ' Only Hour and Minute are used; the date part is ignored.
            Return items.Item("AutoBackupTimeOfDay")
        End Get
        Set(ByVal Value As DateTime)
            items.Item("AutoBackupTimeOfDay") = Value
        End Set
    End Property

    Public Property AutoBackupDaysOfWeek() As ArrayList
        Get
            ' Entries are matched against "Mon" to "Sun".
            Return items.Item("AutoBackupDaysOfWeek")
        End Get
        Set(ByVal Value As ArrayList)
            items.Item("AutoBackupDaysOfWeek") = Value
        End Set
    End Property

    Public Property AutoBackupEnable() As Boolean
        Get
            Return items.Item("AutoBackupEnable")
        End Get
        Set(ByVal Value As Boolean)
            ' The value is stored before Enable or DisableAutoReflection runs, because both call
            ' UpdateMyStatusInfo, which reads AutoBackupEnable to pick the status text. Only this
            ' setter starts or stops automatic reflections. Restoring a mirror with the flag True
            ' does not start anything by itself.
            items.Item("AutoBackupEnable") = Value
            If Value Then
                EnableAutoReflection()
            Else
                DisableAutoReflection()
            End If

        End Set
    End Property

    Public Property DestinationPath() As String
        Get
            ' Must be non-empty, an existing folder, and must not start with "\", or reflections
            ' will not run.
            Return items.Item("DestPath")
        End Get
        Set(ByVal Value As String)
            items.Item("DestPath") = Value
        End Set
    End Property

    Public ReadOnly Property Reflections() As Hashtable
        Get
            ' Keyed by reflection Name.
            Return items.Item("Reflections")
        End Get
    End Property

    ' Restore properties

    Public Property RestoreToOriginalLocation() As Boolean
        Get
            Return items.Item("RestoreToOriginalLocation")
        End Get
        Set(ByVal Value As Boolean)
            items.Item("RestoreToOriginalLocation") = Value
        End Set
    End Property

    Public Property RestoreKeepOriginalPaths() As Boolean
        Get
            Return items.Item("RestoreKeepOriginalPaths")
        End Get
        Set(ByVal Value As Boolean)
            items.Item("RestoreKeepOriginalPaths") = Value
        End Set
    End Property

    Public Property RestoreOverwriteMethod() As Integer
        Get
            Return items.Item("RestoreOverwriteMethod")
        End Get
        Set(ByVal Value As Integer)
            items.Item("RestoreOverwriteMethod") = Value
        End Set
    End Property

    Public Property RestoreToAnotherLocationPath() As String
        Get
            Return items.Item("RestoreToAnotherLocationPath")
        End Get
        Set(ByVal Value As String)
            items.Item("RestoreToAnotherLocationPath") = Value
        End Set
    End Property

    ' IncludedItems
    ' - List of all items to be reflected
    ' - items are FileInfo or DirectoryInfo

    ' RelativePaths
    ' - list DirectoryInfo that provides the "root" directory to copy relative to
    '   from the IncludedItems list


    ' included items are directories and files stored as key/value where;
    ' key = fullname directory path
    ' value = DirectoryInfo object
    Public Property IncludedItems() As Hashtable
        Get
            ' Values are FileInfo or DirectoryInfo; every loop here ignores other value types.
            ' Continual sync adds every file and folder found under the included directories.
            Return items.Item("IncludedItems")
        End Get
        Set(ByVal Value As Hashtable)
            items.Item("IncludedItems") = Value
        End Set
    End Property

    ' the key and the value are both directories the value key = name of the directory (to be appended to the dest path)
    ' the value is a fileinfo of the directories of the original file system
    Public Property RelativePaths() As Hashtable
        Get
            ' Only the values are read, as DirectoryInfo roots. The first root whose FullName is a
            ' prefix of an item's path decides where that item goes.
            Return items.Item("RelativePaths")
        End Get
        Set(ByVal Value As Hashtable)
            items.Item("RelativePaths") = Value
        End Set
    End Property

    Public Property ArchiveReflections() As Boolean
        Get
            ' Read only by StartReflecting; the sync reflection is never zipped.
            Return items.Item("ArchiveReflections")
        End Get
        Set(ByVal Value As Boolean)
            items.Item("ArchiveReflections") = Value
        End Set
    End Property

    Public Property ZipCompressionLevel() As Integer
        Get
            ' Passed unchanged to Zip.Zip; the default is 5.
            Return items.Item("ZipCompressionLevel")
        End Get
        Set(ByVal Value As Integer)
            items.Item("ZipCompressionLevel") = Value
        End Set
    End Property

    Public Property AlwaysInitMirror() As Boolean
        Get
            ' When True, enabling continual sync initializes the mirror without asking.
            Return items.Item("AlwaysInitMirror")
        End Get
        Set(ByVal Value As Boolean)
            items.Item("AlwaysInitMirror") = Value
        End Set
    End Property

#End Region ' properties

#Region "MirrorFunctions"

    ''' <summary>
    ''' Reflections are keyed by Name. A reflection with an existing name replaces the old entry
    ''' rather than making Hashtable.Add throw. The fixed name "Sync Reflection" depends on this to
    ''' keep a single sync reflection.
    ''' </summary>
    Public Sub AddReflection(ByRef refl As MirrorReflection)
        Try

            ' check for existing hashtable
            If Reflections Is Nothing Then
                items.Item("Reflections") = New Hashtable
            End If

            ' check for existing item - 
            If Reflections.ContainsKey(refl.Name) Then
                Reflections.Remove(refl.Name)
            End If

            Reflections.Add(refl.Name, refl)

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ' displays the gui elements for mirror
    Private Sub SetupGUIElements()
        ' Only creates the bar. DisplayGUIElements adds it to pnlMirrorBar and docks it, which
        ' overrides this location and size. Without frm, nothing is created.
        Try

            ' progress bar
            If Not frm Is Nothing Then
                myProgressBar = New ProgressBar
                myProgressBar.Location = New System.Drawing.Point(315, 15)
                myProgressBar.Name = "prgBar" & Name
                myProgressBar.Size = New System.Drawing.Size(50, 20)
                myProgressBar.Visible = True
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ' displays the gui elements for mirror
    Public Sub DisplayGUIElements()
        Try

            ' progress bar
            If Not frm Is Nothing Then

                If myProgressBar Is Nothing Then SetupGUIElements()

                If Not myProgressBar Is Nothing Then

                    ' Checked so that repeated calls do not add the same bar twice.
                    If Not frm.pnlMirrorBar.Controls.Contains(myProgressBar) Then
                        frm.pnlMirrorBar.Controls.Add(myProgressBar)
                    End If
                    myProgressBar.Dock = DockStyle.Fill
                    myProgressBar.Visible = True
                    myProgressBar.BringToFront()
                End If
            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub StopMyThread()
        Try
            If Not myThread Is Nothing Then myThread.Abort()
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Case-insensitive match of a directory entry. A trailing backslash is added to both sides, so
    ''' "C:\Docs" equals "c:\docs\". A file entry with the same path does not count. Returns False
    ''' on error.
    ''' </summary>
    Private Function DoesContainDirectory(ByVal dirPath As String) As Boolean
        Try

            For Each keyStr As String In IncludedItems.Keys
                Dim incDirPath As String = keyStr.ToLower.Replace("/"c, "\"c)
                If Not incDirPath.EndsWith("\"c) Then incDirPath &= "\"
                dirPath = dirPath.ToLower.Replace("/"c, "\"c)
                If Not dirPath.EndsWith("\"c) Then dirPath &= "\"c

                If StrComp(incDirPath, dirPath) = 0 Then
                    If IncludedItems.Item(keyStr).GetType Is GetType(System.IO.DirectoryInfo) Then
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' True when any included entry is dirPath itself or an ancestor of it. The trailing backslash
    ''' keeps "C:\Doc" from matching "C:\Docs". Returns False on error.
    ''' </summary>
    Private Function DoesContainParentDirectoryOf(ByVal dirPath As String) As Boolean
        Try

            For Each keyStr As String In IncludedItems.Keys
                Dim incDirPath As String = keyStr.ToLower.Replace("/"c, "\"c)
                If Not incDirPath.EndsWith("\"c) Then incDirPath &= "\"
                dirPath = dirPath.ToLower.Replace("/"c, "\"c)
                If Not dirPath.EndsWith("\"c) Then dirPath &= "\"c

                ' check if dirPath starts with the incDirPath.. if it does then we have a parentDir
                If dirPath.StartsWith(incDirPath) Then Return True
            Next
            Return False

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Case-insensitive exact match of a file entry. A directory with the same path returns False.
    ''' </summary>
    Private Function DoesContainFile(ByVal filePath As String) As Boolean
        Try
            For Each keyStr As String In IncludedItems.Keys
                If StrComp(keyStr.ToLower, filePath.ToLower) = 0 Then
                    If IncludedItems.Item(keyStr).GetType Is GetType(System.IO.FileInfo) Then
                        Return True
                    End If
                End If
            Next
            Return False

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Returns the FileInfo object stored in IncludedItems. Returns Nothing when no file entry
    ''' matches or on error.
    ''' </summary>
    Private Function RetrieveFile(ByVal filePath As String) As FileInfo
        Try
            For Each keyStr As String In IncludedItems.Keys
                If StrComp(keyStr.ToLower, filePath.ToLower) = 0 Then
                    Dim obj As Object = IncludedItems.Item(keyStr)
                    If obj.GetType Is GetType(System.IO.FileInfo) Then
                        Return CType(obj, FileInfo)
                    End If
                End If
            Next
            Return Nothing

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ' excludes or includes a directory
    Private Sub IncludeDirectory(ByRef dirInfo As DirectoryInfo)
        ' Keyed by FullName; adding a key that is already present does nothing. A path error
        ' leaves IncludedItems unchanged.
        Try

            Try
                ' add to the included dirs key should be full dir path new value as the data
                If Not IncludedItems.Contains(dirInfo.FullName) Then
                    IncludedItems.Add(dirInfo.FullName, dirInfo)
                End If

            Catch ex As PathTooLongException
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub
    Private Sub ExcludeDirectory(ByRef dirInfo As DirectoryInfo)
        Try
            Try
                ' remove the directory from the included items
                If IncludedItems.Contains(dirInfo.FullName) Then
                    IncludedItems.Remove(dirInfo.FullName)
                End If

            Catch ex As PathTooLongException
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ' includes or excludes a file
    Private Sub IncludeFile(ByRef fileItem As FileInfo)
        ' Keyed by FullName, as with IncludeDirectory; adding a key that is already present does
        ' nothing.
        Try

            Try
                ' add to the included items key should be full file path new value as the data
                If Not IncludedItems.Contains(fileItem.FullName) Then
                    IncludedItems.Add(fileItem.FullName, fileItem)
                End If

            Catch ex As PathTooLongException
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub ExcludeFile(ByRef fileItem As FileInfo)
        Try

            Try
                ' remove the file from the included items
                If IncludedItems.Contains(fileItem.FullName) Then
                    IncludedItems.Remove(fileItem.FullName)
                End If

            Catch ex As PathTooLongException
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ' starts the auto reflection process
    Private Sub EnableAutoReflection()
        ' Called from the AutoBackupEnable setter. Disabling first means that re-enabling, or
        ' switching AutoBackupMethod, never leaves an earlier timer, watcher set or queue thread
        ' running beside the new one. Method 0 fires on a fixed interval, 1 polls for weekday and
        ' time, and 2 mirrors file-system changes into a sync reflection.
        Try
            ' clean up the current auto reflections
            DisableAutoReflection()

            ' update the mirrors status
            UpdateMyStatusInfo()
            ' NOW WAIT FOR THE TIME (or event depending on the type of auto backup set)

            If AutoBackupMethod = 0 Then

                ' by time method
                myTimer = New System.Windows.Forms.Timer
                AddHandler myTimer.Tick, AddressOf TimerEventProcessor
                ' Converts minutes to milliseconds: the default 30 gives 1,800,000 ms. Interval
                ' must be at least 1, so 0 minutes makes the setter throw. Values above 35,791
                ' minutes overflow Integer. Either error goes to HandleError and the timer is
                ' never started.
                myTimer.Interval = AutoBackupTimeInterval * 60 * 1000
                myTimer.Start()

            ElseIf AutoBackupMethod = 1 Then

                ' by day of week and time
                myTimer = New System.Windows.Forms.Timer
                AddHandler myTimer.Tick, AddressOf TimerEventProcessor
                ' Polls every two seconds instead of scheduling the exact time.
                ' TimerEventProcessor compares the current hour and minute, so each configured
                ' minute is seen by about 30 ticks.
                myTimer.Interval = 2000 ' two second timer
                myTimer.Start()

            ElseIf AutoBackupMethod = 2 Then

                ' by continual sync
                eventQueueThread = New System.Threading.Thread(AddressOf Me.ProcessEventQueue)
                ' The thread is created here but not started. StartInitializingForMirrorChanges
                ' starts it only after the initial sync reflection has been written, so queued
                ' events are always applied to a complete mirror.
                eventQueueThread.IsBackground = True
                eventQueueThread.Priority = Threading.ThreadPriority.Highest

                ' check if we should init the mirror at enable
                If AlwaysInitMirror = False Then

                    ' prompt to init the mirror first
                    Dim frmPrompt As New frmPromptInitializeMirror
                    frmPrompt.mirrorName = Name
                    frmPrompt.chbAlways.Checked = AlwaysInitMirror

                    ' Answering Yes with the box ticked makes later enables skip this dialog.
                    ' Declining runs the Else below, which sets AutoBackupEnable to False. That
                    ' calls DisableAutoReflection, which discards the event thread created above
                    ' and leaves no watcher active.
                    If frmPrompt.ShowDialog() = Windows.Forms.DialogResult.Yes Then

                        ' update to always flag
                        AlwaysInitMirror = frmPrompt.chbAlways.Checked

                        ' create the watcher
                        fileWatchers = New Hashtable

                        Dim drives As ArrayList = GetAllDrivesInInclusionList()
                        For Each dr As String In drives
                            Dim drive As String = dr
                            If Not drive.EndsWith("\"c) And Not drive.EndsWith("/"c) Then drive &= "\"c

                            ' There is one watcher per drive root with IncludeSubdirectories, so
                            ' each watcher sees every change on that drive; the handlers then
                            ' filter against IncludedItems. A root such as "C:\" is keyed with its
                            ' trailing backslash, so it is watched only once.
                            If Not fileWatchers.ContainsKey(drive) Then
                                ' create new filesystem watcher for a drive
                                Dim watch As New System.IO.FileSystemWatcher
                                ' New watchers have EnableRaisingEvents False. They are switched
                                ' on only at the end of StartInitializingForMirrorChanges, so
                                ' changes made during the initial copy are never queued.
                                watch.Path = drive
                                watch.IncludeSubdirectories = True
                                watch.NotifyFilter = System.IO.NotifyFilters.DirectoryName Or _
                                                     System.IO.NotifyFilters.FileName Or _
                                                     System.IO.NotifyFilters.LastWrite
                                ' An empty Filter watches all files.
                                watch.Filter = ""
                                Dim bufSize As Integer = watch.InternalBufferSize
                                ' Doubling the buffer (the default 8192 bytes becomes 16384) lets
                                ' more notifications build up before the watcher's buffer
                                ' overflows and drops them. This matters for a watch on a whole
                                ' drive.
                                watch.InternalBufferSize = bufSize * 2

                                ' add event handles for - all changed/deleted/renamed/created/ and error events
                                AddHandler watch.Changed, AddressOf FileSystemOnChange
                                AddHandler watch.Created, AddressOf FileSystemOnChange
                                AddHandler watch.Deleted, AddressOf FileSystemOnChange
                                ' Renames join eventQueue as well; ProcessEventQueue hands
                                ' them to FileSystemOnRename.
                                AddHandler watch.Renamed, AddressOf FileSystemOnChange

                                ' add new watcher to hash table
                                fileWatchers.Add(drive, watch)
                            End If
                        Next

                        ' init the mirror after creating the file watch lists
                        InitializeMirrorChanges()
                    Else

                        ' disable auto reflection
                        Me.AutoBackupEnable = False

                    End If

                Else

                    ' create the watcher
                    fileWatchers = New Hashtable

                    Dim drives As ArrayList = GetAllDrivesInInclusionList()
                    For Each dr As String In drives
                        Dim drive As String = dr
                        If Not drive.EndsWith("\"c) And Not drive.EndsWith("/"c) Then drive &= "\"c

                        If Not fileWatchers.ContainsKey(drive) Then
                            ' create new filesystem watcher for a drive
                            Dim watch As New System.IO.FileSystemWatcher
                            watch.Path = drive
                            watch.IncludeSubdirectories = True
                            watch.NotifyFilter = System.IO.NotifyFilters.DirectoryName Or _
                                                 System.IO.NotifyFilters.FileName Or _
                                                 System.IO.NotifyFilters.LastWrite
                            watch.Filter = ""
                            Dim bufSize As Integer = watch.InternalBufferSize
                            watch.InternalBufferSize = bufSize * 2

                            ' add event handles for - all changed/deleted/renamed/created/ and error events
                            AddHandler watch.Changed, AddressOf FileSystemOnChange
                            AddHandler watch.Created, AddressOf FileSystemOnChange
                            AddHandler watch.Deleted, AddressOf FileSystemOnChange
                            AddHandler watch.Renamed, AddressOf FileSystemOnChange

                            ' add new watcher to hash table
                            fileWatchers.Add(drive, watch)
                        End If
                    Next

                    ' init the mirror after creating the file watch lists
                    InitializeMirrorChanges()

                End If

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ' stops the auto reflection process and restores it availability
    Private Sub DisableAutoReflection()
        ' Each resource is checked for Nothing, so this also runs when automatic reflection was
        ' never enabled. The timer and watchers are stopped before their fields are cleared. The
        ' queue is cleared after the processing thread is aborted, so no event carries over into
        ' the next enable.
        Try

            ' stop the timer
            If Not myTimer Is Nothing Then myTimer.Stop()

            ' stop all the file watchers
            If Not fileWatchers Is Nothing Then
                For Each watch As System.IO.FileSystemWatcher In fileWatchers.Values
                    watch.EnableRaisingEvents = False
                Next
            End If

            ' stop the file watcher processing event queue
            If Not eventQueueThread Is Nothing Then
                If eventQueueThread.IsAlive Then
                    Try
                        eventQueueThread.Abort()
                    Catch ex As Exception
                    End Try
                End If
            End If
            eventQueue.Clear()

            ' clear the timer and file watchers
            myTimer = Nothing
            fileWatchers = Nothing
            ' Cleared so EnableAutoReflection builds a new thread, since a Thread object cannot be
            ' started twice.
            eventQueueThread = Nothing

            ' update the mirrors status
            UpdateMyStatusInfo()

        Catch ex As Exception
            gofer.HandleError(ex.ToString) ' handle global errors
        End Try
    End Sub

    ' handles the timer event for automatic reflections
    Private Sub TimerEventProcessor(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs on the UI thread, since this is a Windows Forms timer. Does nothing without a form
        ' or while a reflection is running. For method 0 a skipped tick is not retried, so the
        ' next attempt comes a full interval later.
        Try

            If Not frm Is Nothing Then

                If Not busyReflecting Then

                    ' now we need to check for the time of the reflection 
                    If AutoBackupMethod = 0 Then
                        ' by time method

                        CreateNewReflection()

                    ElseIf AutoBackupMethod = 1 Then
                        ' by day of week and time
                        ' The keys below carry no date, so they are dropped once the chosen minute
                        ' has passed, and the same weekday and time reflects again the next week.
                        If DateTime.Now.Hour <> AutoBackupTimeOfDay.Hour Or DateTime.Now.Minute <> AutoBackupTimeOfDay.Minute Then datesReflectedList.Clear()
                        For Each s As String In AutoBackupDaysOfWeek
                            ' Day entries must be exactly "Mon" to "Sun"; any other string in
                            ' AutoBackupDaysOfWeek never matches. Only Hour and Minute of
                            ' AutoBackupTimeOfDay are compared.
                            If StrComp(s, "Mon") = 0 Then
                                If DateTime.Now.DayOfWeek = DayOfWeek.Monday Then
                                    If DateTime.Now.Hour = AutoBackupTimeOfDay.Hour _
                                    And DateTime.Now.Minute = AutoBackupTimeOfDay.Minute Then
                                        ' Day and time key without zero padding: Monday at 09:05
                                        ' gives "Mon9:5". The key is recorded before the
                                        ' reflection starts, so the other two-second ticks in that
                                        ' same minute do not start another one.
                                        Dim dayandtime As String = "Mon" & DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
                                        If Not datesReflectedList.Contains(dayandtime) Then
                                            datesReflectedList.Add(dayandtime)
                                            CreateNewReflection()
                                        End If
                                    End If
                                End If
                            End If

                            If StrComp(s, "Tue") = 0 Then
                                If DateTime.Now.DayOfWeek = DayOfWeek.Tuesday Then
                                    If DateTime.Now.Hour = AutoBackupTimeOfDay.Hour _
                                    And DateTime.Now.Minute = AutoBackupTimeOfDay.Minute Then
                                        Dim dayandtime As String = "Tue" & DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
                                        If Not datesReflectedList.Contains(dayandtime) Then
                                            datesReflectedList.Add(dayandtime)
                                            CreateNewReflection()
                                        End If
                                    End If
                                End If
                            End If

                            If StrComp(s, "Wed") = 0 Then
                                If DateTime.Now.DayOfWeek = DayOfWeek.Wednesday Then
                                    If DateTime.Now.Hour = AutoBackupTimeOfDay.Hour _
                                    And DateTime.Now.Minute = AutoBackupTimeOfDay.Minute Then
                                        Dim dayandtime As String = "Wed" & DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
                                        If Not datesReflectedList.Contains(dayandtime) Then
                                            datesReflectedList.Add(dayandtime)
                                            CreateNewReflection()
                                        End If
                                    End If
                                End If
                            End If

                            If StrComp(s, "Thu") = 0 Then
                                If DateTime.Now.DayOfWeek = DayOfWeek.Thursday Then
                                    If DateTime.Now.Hour = AutoBackupTimeOfDay.Hour _
                                    And DateTime.Now.Minute = AutoBackupTimeOfDay.Minute Then
                                        Dim dayandtime As String = "Thu" & DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
                                        If Not datesReflectedList.Contains(dayandtime) Then
                                            datesReflectedList.Add(dayandtime)
                                            CreateNewReflection()
                                        End If
                                    End If
                                End If
                            End If

                            If StrComp(s, "Fri") = 0 Then
                                If DateTime.Now.DayOfWeek = DayOfWeek.Friday Then
                                    If DateTime.Now.Hour = AutoBackupTimeOfDay.Hour _
                                    And DateTime.Now.Minute = AutoBackupTimeOfDay.Minute Then
                                        Dim dayandtime As String = "Fri" & DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
                                        If Not datesReflectedList.Contains(dayandtime) Then
                                            datesReflectedList.Add(dayandtime)
                                            CreateNewReflection()
                                        End If
                                    End If
                                End If
                            End If

                            If StrComp(s, "Sat") = 0 Then
                                If DateTime.Now.DayOfWeek = DayOfWeek.Saturday Then
                                    If DateTime.Now.Hour = AutoBackupTimeOfDay.Hour _
                                    And DateTime.Now.Minute = AutoBackupTimeOfDay.Minute Then
                                        Dim dayandtime As String = "Sat" & DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
                                        If Not datesReflectedList.Contains(dayandtime) Then
                                            datesReflectedList.Add(dayandtime)
                                            CreateNewReflection()
                                        End If
                                    End If
                                End If
                            End If

                            If StrComp(s, "Sun") = 0 Then
                                If DateTime.Now.DayOfWeek = DayOfWeek.Sunday Then
                                    If DateTime.Now.Hour = AutoBackupTimeOfDay.Hour _
                                    And DateTime.Now.Minute = AutoBackupTimeOfDay.Minute Then
                                        Dim dayandtime As String = "Sun" & DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
                                        If Not datesReflectedList.Contains(dayandtime) Then
                                            datesReflectedList.Add(dayandtime)
                                            CreateNewReflection()
                                        End If
                                    End If
                                End If
                            End If

                        Next

                    End If

                End If

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ' watches file change events
    Private Sub FileSystemOnChange(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ' Runs on the watcher's thread. It only enqueues and returns, leaving the work to
        ' ProcessEventQueue. An error here drops that one event.
        Try

            eventQueue.Enqueue(e)

        Catch ex As Exception
        End Try
    End Sub

    ' pulls all events from event queue & process changes
    Private Sub ProcessEventQueue()
        ' Body of eventQueueThread. Each pass takes one event, in arrival order, and applies it
        ' only to the first reflection whose IsSyncReflection is True; other reflections are never
        ' touched. An exception in a pass drops that event and the loop goes on, so the loop ends
        ' only when DisableAutoReflection aborts the thread. The Finally clears inUse however the
        ' pass ends, so an abort never leaves it set for the next queue thread.
        While True = True

            Try

                If eventQueue.Count > 0 Then ' something just happen on the file system

                    ' wait for any busy processing to stop before taking the next event
                    While inUse
                        ' Spins while inUse is set. This loop sets inUse around each event, but
                        ' inUse is Public, so other code can hold it as well.
                        ' wait it out
                    End While
                    ' flag as busy
                    inUse = True

                    ' The event is taken only after inUse has been claimed, so events are applied
                    ' one at a time.
                    Dim evtArgs As FileSystemEventArgs = eventQueue.Dequeue

                    ' For Deleted events the path no longer exists, so neither branch below runs
                    ' and the path keeps the casing the event reported. The DoesContain* checks
                    ' compare in lower case either way.
                    Dim thePath As String = evtArgs.FullPath ' by default the path is the path of the object
                    ' For an existing file the path is rebuilt from names on disk: the folder
                    ' through GetCorrectPath and the file name from the matching directory entry.
                    ' GetCorrectPath returns "" for a file path, which is why it is given
                    ' DirectoryName.
                    If File.Exists(evtArgs.FullPath) Then
                        ' get the files information from the file system not fromthe event object...
                        Dim evtFile As New FileInfo(evtArgs.FullPath)

                        ' check all the files in the files containing directory to match the original path depending
                        ' on the displayed case since windows is not case sensative
                        For Each dirFile As FileInfo In evtFile.Directory.GetFiles()
                            If StrComp(dirFile.FullName.ToLower, evtFile.FullName.ToLower) = 0 Then

                                ' this is it, get the correct path by querying parent paths
                                thePath = GetCorrectPath(dirFile.DirectoryName)
                                If Not thePath.EndsWith(Path.DirectorySeparatorChar) Then thePath &= Path.DirectorySeparatorChar
                                thePath &= dirFile.Name
                                Exit For

                            End If
                        Next

                    ElseIf Directory.Exists(evtArgs.FullPath) Then
                        ' For a directory, GetCorrectPath returns the path with a trailing
                        ' backslash, for example "C:\Docs\New\".
                        thePath = GetCorrectPath(evtArgs.FullPath)
                    End If

                    ' for each change type, lets do something

                    If evtArgs.ChangeType = WatcherChangeTypes.Changed Then
                        ' process change event
                        '**************************************************************************************
                        ' the file that has changed is either in the includedItems or its directory is
                        ' check the included items for the file name
                        '     - if it exists replace the current file with it and update the reflections
                        '       included files.
                        '**************************************************************************************
                        If DoesContainFile(thePath) Then
                            ' if a file is changed then only report to a sync reflection
                            For Each refl As MirrorReflection In Reflections.Values
                                ' Only the first sync reflection in Reflections is updated (see
                                ' Exit For below). The changed file was matched as an entry of
                                ' IncludedItems, which after initialization lists every file
                                ' copied from the included directories.
                                If refl.IsSyncReflection Then
                                    ' Any exception for this event is swallowed below, so a
                                    ' failure leaves the mirror unchanged for this file and
                                    ' processing moves on to the next event.
                                    Try
                                        ' get the object from the included items
                                        Dim sourceFile As FileInfo = RetrieveFile(thePath)
                                        ' get the source directory
                                        Dim sourceDir As MirrorDirInfo = refl.RetrieveSourceDirectory(sourceFile.DirectoryName)
                                        ' get the dest path
                                        Dim destPath As String = sourceDir.info.FullName
                                        If Not destPath.EndsWith("\"c) Then destPath &= "\"c
                                        ' copy over the old file
                                        sourceFile.CopyTo(destPath & sourceFile.Name, True)
                                        ' update the sync reflection
                                        If Not sourceDir.files.ContainsKey(destPath & sourceFile.Name) Then
                                            sourceDir.files.Add(destPath & sourceFile.Name, New IO.FileInfo(destPath & sourceFile.Name))
                                        End If
                                        refl.AddFile(New IO.FileInfo(destPath & sourceFile.Name))
                                        ' update the included items
                                        IncludeFile(sourceFile)

                                    Catch ePath As PathTooLongException
                                    Catch eIO As IOException
                                    Catch eUnauth As UnauthorizedAccessException
                                    Catch ex As Exception
                                    End Try

                                    ' task complete so bail after updating the first sync reflection
                                    Exit For
                                End If
                            Next

                        End If

                    ElseIf evtArgs.ChangeType = WatcherChangeTypes.Created Then
                        ' process new event
                        '**************************************************************************************
                        ' A new file has been made in a directory 
                        '   - this could be handled in the onchange event of when a directory changes as well
                        '   - if no new file was created, then a new directory was created
                        '**************************************************************************************

                        If File.Exists(thePath) Then
                            ' A new file qualifies when any included entry is its folder or an
                            ' ancestor of it, even if neither the file nor the folder is in
                            ' IncludedItems yet.
                            Dim fInfo As New FileInfo(thePath)
                            ' check if the included directories contains any parent dir of the new file
                            If DoesContainParentDirectoryOf(fInfo.DirectoryName) Then
                                ' needs to have a parent of the new file or new directory for the change to be mirrored
                                ' for each reflection if any is a sync reflection
                                For Each refl As MirrorReflection In Reflections.Values
                                    If refl.IsSyncReflection Then
                                        Try
                                            ' obtain parent source directory
                                            Dim pdir As MirrorDirInfo = refl.RetrieveParentOfSourceDirectory(fInfo.DirectoryName)
                                            ' create directory and create file entry in reflection
                                            If Not pdir Is Nothing Then

                                                ' obtain the directory dest path
                                                Dim relPath As String = fInfo.FullName.Replace(pdir.srcDirPath, "")
                                                ' This is the path below the reflection's source
                                                ' directory. Example: srcDirPath "C:\Docs" and new
                                                ' file "C:\Docs\New\a.txt" give "New\a.txt", which
                                                ' is appended to that directory's mirror folder.
                                                If relPath.StartsWith("\"c) Or relPath.StartsWith("/"c) Then relPath = relPath.TrimStart("\"c, "/"c)

                                                ' get the dest location
                                                Dim drDestPath As String = pdir.info.FullName
                                                If Not drDestPath.EndsWith("\"c) Then drDestPath &= "\"c
                                                drDestPath &= relPath

                                                ' create new directory
                                                Dim setDir As New FileInfo(drDestPath)
                                                Dim destDir As String = setDir.DirectoryName
                                                ' The file's folder is registered in the reflection,
                                                ' and in IncludedItems, before
                                                ' RetrieveSourceDirectory is called below. That way
                                                ' a file created in a folder the mirror has not seen
                                                ' yet still finds its MirrorDirInfo.
                                                If (CreateNewDirectory(destDir)) Then
                                                    If Not refl.Directories.ContainsKey(destDir) Then
                                                        Dim mDir As New MirrorDirInfo
                                                        mDir.info = New DirectoryInfo(destDir)
                                                        mDir.srcDirPath = fInfo.DirectoryName
                                                        refl.Directories.Add(mDir.info.FullName, mDir)
                                                    End If

                                                    IncludeDirectory(New DirectoryInfo(fInfo.DirectoryName))
                                                End If

                                                ' retrieve the source directory
                                                pdir = refl.RetrieveSourceDirectory(fInfo.DirectoryName)

                                                ' copy over the old file
                                                fInfo.CopyTo(drDestPath, True)
                                                ' update the sync reflection
                                                If Not pdir.files.ContainsKey(drDestPath) Then
                                                    pdir.files.Add(drDestPath, New IO.FileInfo(drDestPath))
                                                End If
                                                refl.AddFile(New IO.FileInfo(drDestPath))
                                                ' update the included items to include the new file
                                                IncludeFile(fInfo)
                                            End If

                                        Catch ePath As PathTooLongException
                                        Catch eIO As IOException
                                        Catch eUnauth As UnauthorizedAccessException
                                        Catch ex As Exception
                                        End Try

                                        ' task complete so bail after updating the first sync reflection
                                        Exit For
                                    End If
                                Next
                            End If

                        Else

                            If Directory.Exists(thePath) Then
                                Dim dirObj As New DirectoryInfo(thePath)

                                ' check the contents of the containing directory of this new directory
                                '   - if any exists in the sync reflection then create directory to match

                                For Each refl As MirrorReflection In Reflections.Values
                                    ' A new directory is mirrored only when its immediate parent
                                    ' is already a source directory of the sync reflection. Only
                                    ' the folder itself is created here.
                                    If refl.IsSyncReflection Then
                                        Try
                                            ' obtain parent directory if any
                                            Dim parDir As MirrorDirInfo = refl.RetrieveSourceDirectory(dirObj.Parent.FullName)
                                            If Not parDir Is Nothing Then

                                                ' get the dest location
                                                Dim drDestPath As String = parDir.info.FullName
                                                If Not drDestPath.EndsWith("\"c) Then drDestPath &= "\"c
                                                drDestPath &= dirObj.Name
                                                If (CreateNewDirectory(drDestPath)) Then
                                                    If Not refl.Directories.ContainsKey(drDestPath) Then
                                                        Dim mDir As New MirrorDirInfo
                                                        mDir.info = New DirectoryInfo(drDestPath)
                                                        mDir.srcDirPath = dirObj.FullName
                                                        refl.Directories.Add(mDir.info.FullName, mDir)
                                                    End If

                                                    IncludeDirectory(dirObj)
                                                End If
                                            End If

                                        Catch ePath As PathTooLongException
                                        Catch eIO As IOException
                                        Catch eUnauth As UnauthorizedAccessException
                                        Catch ex As Exception
                                        End Try

                                        ' task complete so bail after updating the first sync reflection
                                        Exit For
                                    End If
                                Next
                            End If

                        End If

                    ElseIf evtArgs.ChangeType = WatcherChangeTypes.Deleted Then
                        ' process delete event
                        '**************************************************************************************
                        ' Any file or directory may be affected
                        ' first we need to check if the file coming in is one of those in the included items
                        ' - if it is a file then we need to delete the same file in the reflection
                        ' - if it is a directory then we need to delete it from the reflection
                        '     then we need to remove the file/s that belong to that directory from the 
                        '     reflection
                        '**************************************************************************************
                        If DoesContainFile(thePath) Then
                            ' the deleted object is a file
                            '     - first we need to check for just deleting the included files
                            '     - then adjust the sync reflection
                            '     - then adjust any weekly reflections (later)

                            For Each refl As MirrorReflection In Reflections.Values
                                ' Uses the FileInfo cached in IncludedItems, since the file is
                                ' already gone from disk. IncludedItems loses the entry whether or
                                ' not a mirrored copy was found.
                                If refl.IsSyncReflection Then
                                    Try
                                        ' get the source file
                                        Dim sourceFile As FileInfo = RetrieveFile(thePath)
                                        If Not sourceFile Is Nothing Then
                                            ' get the source directory
                                            Dim sourceDir As MirrorDirInfo = refl.RetrieveSourceDirectory(sourceFile.DirectoryName)
                                            If Not sourceDir Is Nothing Then
                                                ' get the dest path
                                                Dim destPath As String = sourceDir.info.FullName
                                                If Not destPath.EndsWith("\"c) Then destPath &= "\"c
                                                ' obtain destination file
                                                Dim destFile As New FileInfo(destPath & sourceFile.Name)
                                                ' if destination file exists, delete it
                                                If destFile.Exists Then

                                                    destFile.Delete()

                                                    ' remove from reflection items
                                                    If sourceDir.files.ContainsKey(destPath & sourceFile.Name) Then
                                                        sourceDir.files.Remove(destPath & sourceFile.Name)
                                                    End If
                                                    refl.RemoveFile(destPath & sourceFile.Name)
                                                End If

                                                ' update the included items
                                                ExcludeFile(sourceFile)
                                            End If
                                        End If

                                    Catch ePath As PathTooLongException
                                    Catch eIO As IOException
                                    Catch eUnauth As UnauthorizedAccessException
                                    Catch ex As Exception
                                    End Try

                                    ' task complete so bail after updating the first synch reflection
                                    Exit For
                                End If
                            Next

                        ElseIf DoesContainDirectory(thePath) Then
                            ' the files is a directory
                            '     - first we need to delete the directory
                            '     - then adjust the sync reflection
                            '     - then adjust any weekly reflections (later)
                            Dim dirObj As New DirectoryInfo(thePath)

                            For Each refl As MirrorReflection In Reflections.Values
                                If refl.IsSyncReflection Then
                                    Try

                                        ' get the source directory
                                        Dim sourceDir As MirrorDirInfo = refl.RetrieveSourceDirectory(dirObj.FullName)
                                        If Not sourceDir Is Nothing Then
                                            ' if destination directory exists, delete it
                                            If sourceDir.info.Exists Then

                                                sourceDir.info.Delete()

                                                ' if the sourceDir contained any children, we should really notify the 
                                                ' reflection of their deletion as well, but for ease do not worry about it.

                                                ' remove from reflection items
                                                If refl.Directories.ContainsKey(sourceDir.info.FullName) Then
                                                    refl.Directories.Remove(sourceDir.info.FullName)
                                                End If

                                                ' update the included items
                                                ExcludeDirectory(dirObj)
                                            End If
                                        End If

                                    Catch ePath As PathTooLongException
                                    Catch eIO As IOException
                                    Catch eUnauth As UnauthorizedAccessException
                                    Catch ex As Exception
                                    End Try

                                    ' task complete so bail after updating the first sync reflection
                                    Exit For
                                End If
                            Next
                        End If

                    ElseIf evtArgs.ChangeType = WatcherChangeTypes.Renamed Then
                        ' Renames come through the queue too, so they are applied in order with
                        ' the other events and never beside one.
                        FileSystemOnRename(Me, CType(evtArgs, RenamedEventArgs))

                    End If

                Else
                    ' With nothing queued, the thread waits half a second before checking again
                    ' instead of spinning.
                    Try
                        ' Sleep and let another thread in
                        System.Threading.Thread.Sleep(500)
                    Catch ex As Exception
                    End Try
                End If

            Catch ePath As PathTooLongException
            Catch eIO As IOException
            Catch eUnauth As UnauthorizedAccessException
            Catch ex As Exception
            Finally
                ' flag as not busy
                inUse = False
            End Try
        End While
    End Sub

    ' watches and responds to a folder rename
    Private Sub FileSystemOnRename(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)
        ' Called by ProcessEventQueue on eventQueueThread for a queued rename, under its inUse
        ' flag. Matching uses OldFullPath because IncludedItems still holds the old name.
        ' thePath is the new name, rebuilt with on-disk casing.
        Try
            ' for a rename, what you are doing is if any file or directory and it's contents look to be 
            ' renamed under it, you simply change the parent directory's name in the sync reflection
            ' check if file exists, it has the same name in the current directory as well
            '     - if it exists replace the current file with it
            '     - to do this only replace the first file with that name you find
            Dim thePath As String = e.FullPath ' by default the path is the path of the object
            If Directory.Exists(e.FullPath) Then
                thePath = GetCorrectPath(e.FullPath)
            ElseIf File.Exists(e.FullPath) Then
                ' get the files information from the file system not fromthe event object...
                Dim evtFile As New FileInfo(e.FullPath)

                ' check all the files in the files containing directory to match the original path depending
                ' on the displayed case since windows is not case sensative
                For Each dirFile As FileInfo In evtFile.Directory.GetFiles()
                    If StrComp(dirFile.FullName.ToLower, evtFile.FullName.ToLower) = 0 Then

                        ' this is it, get the correct path by querying parent paths
                        thePath = GetCorrectPath(dirFile.DirectoryName)
                        If Not thePath.EndsWith(Path.DirectorySeparatorChar) Then thePath &= Path.DirectorySeparatorChar
                        thePath &= dirFile.Name
                        Exit For

                    End If
                Next

            End If

            If e.ChangeType = WatcherChangeTypes.Renamed Then
                ' process rename event

                '***************************************************************************************

                ' A file or folder has been renamed
                ' if it's a file then we need to look for it in the includedItems list
                ' if it's a folder then we need to look for any of it's children in the includedItems list

                If DoesContainFile(e.OldFullPath) Then
                    ' rename the file
                    '     - first we need to check for just deleting the included files
                    '     - then adjust the sync reflection
                    '     - then adjust any weekly reflections (later)

                    For Each refl As MirrorReflection In Reflections.Values
                        ' For a file, the old mirrored copy is deleted and the renamed source is
                        ' copied under its new name. This happens only when the old copy exists in
                        ' the mirror folder.
                        If refl.IsSyncReflection Then
                            Try
                                ' get the source file information existing in the sync reflection directory
                                Dim sourceFile As FileInfo = RetrieveFile(e.OldFullPath)
                                ' get the source directory
                                Dim sourceDir As MirrorDirInfo = refl.RetrieveSourceDirectory(sourceFile.DirectoryName)
                                ' get the dest path
                                Dim destPath As String = sourceDir.info.FullName
                                If Not destPath.EndsWith("\"c) Then destPath &= "\"c

                                ' obtain destination file
                                Dim destFile As New FileInfo(destPath & sourceFile.Name)
                                ' if destination file exists, delete it
                                If destFile.Exists Then

                                    ' delete the existing file
                                    destFile.Delete()
                                    ' remove from reflection items
                                    If sourceDir.files.ContainsKey(destPath & sourceFile.Name) Then
                                        sourceDir.files.Remove(destPath & sourceFile.Name)
                                    End If
                                    refl.RemoveFile(destPath & sourceFile.Name)
                                    ' update the included items to exclude the old file
                                    ExcludeFile(sourceFile)

                                    ' copy over the old file, into the mirror folder of its new
                                    ' folder, which a move makes another than the old one
                                    Dim newSrcFile As New FileInfo(thePath)
                                    sourceDir = refl.RetrieveSourceDirectory(newSrcFile.DirectoryName)
                                    destPath = sourceDir.info.FullName
                                    If Not destPath.EndsWith("\"c) Then destPath &= "\"c
                                    newSrcFile.CopyTo(destPath & newSrcFile.Name, True)
                                    ' update the sync reflection
                                    If Not sourceDir.files.ContainsKey(destPath & newSrcFile.Name) Then
                                        sourceDir.files.Add(destPath & newSrcFile.Name, New IO.FileInfo(destPath & newSrcFile.Name))
                                    End If
                                    refl.AddFile(New IO.FileInfo(destPath & newSrcFile.Name))
                                    ' update the included items to include the new file
                                    IncludeFile(newSrcFile)
                                End If

                            Catch ePath As PathTooLongException
                            Catch eIO As IOException
                            Catch eUnauth As UnauthorizedAccessException
                            Catch ex As Exception
                            End Try

                            ' task complete so bail after updating the first sync reflection
                            Exit For
                        End If
                    Next

                ElseIf DoesContainDirectory(e.OldFullPath) Then
                    '  the files is a directory
                    '     - rename the directory
                    '     - then adjust the sync reflection
                    '     - then adjust any weekly reflections (later)
                    Dim dirObj As New DirectoryInfo(thePath)
                    For Each refl As MirrorReflection In Reflections.Values
                        If refl.IsSyncReflection Then
                            Try

                                ' get the source directory
                                Dim sourceDir As MirrorDirInfo = refl.RetrieveSourceDirectory(e.OldFullPath)
                                ' For a directory, the mirror folder is renamed with MoveTo, into
                                ' the mirror folder of the new parent (another one after a move),
                                ' which also updates sourceDir.info to the new path.
                                ' Because Directories is keyed by that path, the entry is removed
                                ' under the old key before the move and added back under the new
                                ' key after it.
                                If Not sourceDir Is Nothing AndAlso sourceDir.info.Exists Then
                                    ' get the path
                                    Dim destPath As String = refl.RetrieveSourceDirectory(dirObj.Parent.FullName).info.FullName
                                    If Not destPath.EndsWith("\"c) Then destPath &= "\"c

                                    ' remove the directory from the reflection lists
                                    If refl.Directories.ContainsKey(sourceDir.info.FullName) Then
                                        refl.Directories.Remove(sourceDir.info.FullName)
                                    End If

                                    ' delete the included directory
                                    ExcludeDirectory(New DirectoryInfo(e.OldFullPath))

                                    ' rename the existing directory
                                    sourceDir.info.MoveTo(destPath & dirObj.Name)
                                    ' The source link now points at the renamed source folder, so
                                    ' later events for it resolve to this entry.
                                    sourceDir.srcDirPath = dirObj.FullName

                                    ' now that it has been moved or renamed, update the reflection object again
                                    ' this time with the new name of the directory
                                    If Not refl.Directories.ContainsKey(sourceDir.info.FullName) Then
                                        refl.Directories.Add(sourceDir.info.FullName, sourceDir)
                                    End If

                                    ' now update the included directors to have the new directory name
                                    IncludeDirectory(New DirectoryInfo(thePath))

                                    ' The folder's own files and folders, and the mirror folders of
                                    ' those folders, take the new name too, so later changes in them
                                    ' are matched.
                                    Dim oldPath As String = e.OldFullPath.TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar
                                    Dim newPath As String = dirObj.FullName.TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar
                                    For Each key As String In New ArrayList(IncludedItems.Keys)
                                        If key.ToLower.StartsWith(oldPath.ToLower) Then
                                            If TypeOf IncludedItems(key) Is DirectoryInfo Then IncludeDirectory(New DirectoryInfo(newPath & key.Substring(oldPath.Length))) Else IncludeFile(New FileInfo(newPath & key.Substring(oldPath.Length)))
                                            IncludedItems.Remove(key)
                                        End If
                                    Next
                                    For Each subDir As MirrorDirInfo In refl.RetrieveParentOfSourceDirectories(oldPath)
                                        refl.Directories.Remove(subDir.info.FullName)
                                        subDir.info = New DirectoryInfo(sourceDir.info.FullName.TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar & subDir.srcDirPath.Substring(oldPath.Length))
                                        subDir.srcDirPath = newPath & subDir.srcDirPath.Substring(oldPath.Length)
                                        If Not refl.Directories.ContainsKey(subDir.info.FullName) Then refl.Directories.Add(subDir.info.FullName, subDir)
                                    Next

                                End If

                            Catch ePath As PathTooLongException
                            Catch eIO As IOException
                            Catch eUnauth As UnauthorizedAccessException
                            Catch ex As Exception
                            End Try

                            ' task complete bail after updating the first sync reflection
                            Exit For
                        End If
                    Next
                End If

            End If
        Catch ePath As PathTooLongException
        Catch eIO As IOException
        Catch eUnauth As UnauthorizedAccessException
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a directory path from the names as stored on disk. It walks up one parent at a time
    ''' and matches each level case-insensitively. Example: "C:\docs\new", with folders "Docs" and
    ''' "New" on disk, gives "C:\Docs\New\". The result for a directory always ends with the
    ''' directory separator. Returns "" for a path that is not a directory and "" after an
    ''' unexpected error. Returns Nothing after a path, IO or access error, which includes a path
    ''' that no longer exists, because those Catch blocks have no Return.
    ''' </summary>
    Private Function GetCorrectPath(ByVal thePath As String) As String
        Try

            Dim correctPath As String = ""

            If (File.GetAttributes(thePath) And FileAttributes.Directory) = FileAttributes.Directory Then
                Dim currentDir As New DirectoryInfo(thePath)
                While Not currentDir.Parent Is Nothing
                    For Each d As DirectoryInfo In currentDir.Parent.GetDirectories()
                        If StrComp(d.FullName.ToLower, currentDir.FullName.ToLower) = 0 Then
                            correctPath = d.Name & Path.DirectorySeparatorChar & correctPath
                            Exit For
                        End If
                    Next
                    currentDir = currentDir.Parent
                End While
                correctPath = currentDir.Name & correctPath
            End If
            Return correctPath

        Catch ePath As PathTooLongException
        Catch eIO As IOException
        Catch eUnauth As UnauthorizedAccessException
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the distinct roots of all included items as given by GetWatchRoot; for example
    ''' "C:\Docs\a.txt" gives "C:\". Returns Nothing if enumeration fails.
    ''' </summary>
    Private Function GetAllDrivesInInclusionList() As ArrayList
        Try
            Dim tempList As New ArrayList
            For Each item As Object In IncludedItems.Values
                ' get the root drive of each included directory or file
                If item.GetType Is GetType(System.IO.DirectoryInfo) Then
                    Dim dirinfo As DirectoryInfo = CType(item, DirectoryInfo) ' sets the dirinfo object key
                    If Not tempList.Contains(GetWatchRoot(dirinfo)) Then
                        tempList.Add(GetWatchRoot(dirinfo))
                    End If
                ElseIf item.GetType Is GetType(System.IO.FileInfo) Then
                    Dim fInfo As FileInfo = CType(item, FileInfo) ' get the file info
                    If Not tempList.Contains(GetWatchRoot(fInfo.Directory)) Then
                        tempList.Add(GetWatchRoot(fInfo.Directory))
                    End If
                End If
            Next
            Return tempList
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' The drive root of a folder, as Path.GetPathRoot gives it. A path with no drive letter is on
    ''' the root drive "/", which cannot be watched as a whole (it holds /proc), so the outermost
    ''' folder above it that the mirror includes is given instead, ending in "/".
    ''' </summary>
    Private Function GetWatchRoot(ByVal dirinfo As DirectoryInfo) As String
        If Path.GetPathRoot(dirinfo.FullName) <> "/" Then Return Path.GetPathRoot(dirinfo.FullName)
        While Not dirinfo.Parent Is Nothing AndAlso IncludedItems.ContainsKey(dirinfo.Parent.FullName)
            dirinfo = dirinfo.Parent
        End While
        Return dirinfo.FullName.TrimEnd("/"c) & "/"
    End Function

    ''' <summary>
    ''' Starts StartReflecting on a background thread after updating the UI. busyReflecting is only
    ''' set by the worker once its checks pass, so this check blocks a second start only while a
    ''' copy is already in progress.
    ''' </summary>
    Public Sub CreateNewReflection()
        Try

            If Not busyReflecting Then

                frm.StatusBarPanelInfo.Text = "Creating reflection..."
                frm.stsbMain.Refresh()

                ' update mirror status
                UpdateMyStatusInfo("Reflecting...")

                ' start new thread for reflection
                frm.StartTaskBarAnimation()

                ' A new Thread is created for each run; myThread keeps only the latest one.
                myThread = New Threading.Thread(AddressOf StartReflecting)
                myThread.Priority = Threading.ThreadPriority.AboveNormal
                myThread.IsBackground = True
                myThread.Start()

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Worker thread body. It validates the settings, copies every included item into a new folder
    ''' under DestinationPath, records the result as a MirrorReflection, optionally zips it, then
    ''' hands back to the UI thread through frm.Invoke. Each failed check stops the run. The dialog
    ''' appears only for manual mirrors (BackupMethod 0), so automatic runs never wait on a message
    ''' box; the status text is updated either way.
    ''' </summary>
    Private Sub StartReflecting()
        Try

            If Not Me Is Nothing Then
                If IncludedItems.Count = 0 Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("No files or folders to mirror are selected." & vbNewLine & "Make your selection in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("No files or folders to mirror are selected.")
                    Exit Sub
                End If

                If DestinationPath.Length = 0 Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("No destination folder for reflections is selected." & vbNewLine & "Select a destination folder in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("No destination folder for reflections is selected.")
                    Exit Sub
                End If

                If Not Directory.Exists(DestinationPath) Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("The destination folder for reflections does not exist." & vbNewLine & "Select a valid folder in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("The destination folder for reflections does not exist.")
                    Exit Sub
                End If

                ' Rejects destinations starting with a backslash, such as UNC shares. Every
                ' reflection path therefore begins with a drive letter, and CreateNewDirectory's
                ' "\\" collapsing never meets a leading "\\".
                If DestinationPath.StartsWith("\") Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("The destination folder for reflections is not valid." & vbNewLine & "Select a valid folder in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("The destination folder for reflections is not valid.")
                    Exit Sub
                End If

                ' Set only after validation. The Finally below clears it on every exit, including
                ' exceptions.
                busyReflecting = True

                ' show the progress bar with the animated marque image if auto BU is manual or force it to happen
                ' then hide it when done
                frm.Invoke(New EventHandler(AddressOf ResetProgressBar))

                ' request new reflections file name
                Dim reflDirPath As String = DestinationPath & "\" & Name
                ' The base name is DestinationPath\Name. A DestinationPath ending in "\" yields
                ' "\\", which CreateNewDirectory collapses.
                Dim numberedDirPath As String = ""
                ' need to create a new file name for the reflection

                If NamingMethod = 0 Then
                    ' just add a number
                    numberedDirPath = reflDirPath & " (" & NumberCount.ToString & ")"
                    ' With Name "Docs", DestinationPath "E:\Backup" and NumberCount 3, the folder
                    ' is "E:\Backup\Docs (3)". If that folder exists, 4, 5 and so on are tried.
                    ' NumberCount ends one past the number used, and ReflectionCompleted later
                    ' passes the mirror to SaveMirror.
                    While System.IO.Directory.Exists(numberedDirPath) ' folder exists
                        NumberCount += 1
                        numberedDirPath = reflDirPath & " (" & NumberCount.ToString & ")"
                    End While
                    reflDirPath = numberedDirPath
                    NumberCount += 1
                ElseIf NamingMethod = 1 Then
                    ' date & time
                    Dim nowText As String = DateTime.Now.ToString("G", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    ' The invariant "G" pattern is "MM/dd/yyyy HH:mm:ss". After these replacements
                    ' the folder suffix reads "MM-dd-yyyy HH.mm.ss". There is no existence check
                    ' here. Two runs within the same second share one folder, overwrite its files
                    ' and, having the same name, replace each other in Reflections.
                    nowText = nowText.Replace("/", "-") ' replcae the "/" with "-" no paths can hold that
                    nowText = nowText.Replace("\", "-") ' ditto
                    nowText = nowText.Replace(":", ".")
                    reflDirPath = reflDirPath & " " & nowText
                End If
                ' make sure the path ends with a "\"
                If Not reflDirPath.EndsWith("\"c) Then
                    reflDirPath &= "\"
                End If

                ' obtain an instance to the mirror reflections dataset
                Dim reflection As New MirrorReflection
                Dim key As String
                Dim data As Object
                Dim dirinfo As DirectoryInfo

                ' Each entry is either a DirectoryInfo or a FileInfo; anything else is skipped.
                ' Path, IO and access errors on one item are recorded through AddItemNotCopied or
                ' ignored and do not stop the loop. Any other exception reaches the outer Catch
                ' and ends the whole run.
                For Each key In IncludedItems.Keys
                    data = IncludedItems.Item(key)
                    frm.Invoke(New EventHandler(AddressOf StepProgressBar)) ' move to next item in the progress bar

                    If data.GetType Is GetType(System.IO.DirectoryInfo) Then
                        ' process directory
                        dirinfo = CType(data, DirectoryInfo) ' sets the dirinfo object key
                        If dirinfo.Exists Then
                            ' Reproduces the full source path under a folder named after the drive
                            ' letter.
                            If ReflectOriginalFS Then

                                ' Example: "C:\Home\Docs" splits into "C" and "\Home\Docs", giving
                                ' "<reflection>\C\Home\Docs". A path with no colon is on the
                                ' root drive: "/tmp/src" gives "<reflection>/tmp/src".
                                Dim pathParts() As String = dirinfo.FullName.Split(":"c) ' seperate off root dir with the C:\ so we get c and \home
                                Dim driveFolder As String = If(pathParts.Length > 1, pathParts(0), "")
                                Dim pathBelowDrive As String = pathParts(pathParts.Length - 1)
                                If driveFolder <> "" AndAlso Not driveFolder.EndsWith("\"c) Then driveFolder &= "\"c
                                If pathBelowDrive.StartsWith("\"c) Then pathBelowDrive = pathBelowDrive.TrimStart("\"c)
                                Dim newDirDest As String = reflDirPath & driveFolder & pathBelowDrive

                                If Me.CreateNewDirectory(newDirDest) Then

                                    ' new file structure created beging to copy files
                                    Dim mDir As MirrorDirInfo = Nothing
                                    ' A source directory already recorded in this reflection keeps
                                    ' its MirrorDirInfo, so its files collect in one entry.
                                    If reflection.DoesContainSourceDirectory(dirinfo.FullName) Then
                                        mDir = reflection.RetrieveSourceDirectory(dirinfo.FullName)
                                    Else
                                        mDir = New MirrorDirInfo
                                        mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                        mDir.srcDirPath = dirinfo.FullName
                                    End If

                                    Try
                                        If Not reflection.Directories.ContainsKey(mDir.info.FullName) Then
                                            reflection.Directories.Add(mDir.info.FullName, mDir)
                                        End If
                                    Catch ePath As PathTooLongException
                                    Catch eUnath As UnauthorizedAccessException
                                    End Try

                                    If Not newDirDest.EndsWith("\"c) Then newDirDest &= "\"c

                                    Try
                                        ' The directory pass copies only files that are themselves
                                        ' FileInfo entries of IncludedItems with exactly this
                                        ' DirectoryName. It does not list the folder on disk. The
                                        ' FileInfo branch below copies the same entries to the
                                        ' same target a second time; the overwriting CopyTo and
                                        ' the ContainsKey checks allow that.
                                        Dim dirFiles As ArrayList = GetDirectoryFiles(dirinfo)
                                        For Each tempFile As FileInfo In dirFiles

                                            Try
                                                frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                                                If tempFile.Exists Then
                                                    tempFile.CopyTo(newDirDest & tempFile.Name, True)

                                                    ' add the new file info to the mirror
                                                    If Not mDir.files.ContainsKey(newDirDest & tempFile.Name) Then
                                                        mDir.files.Add(newDirDest & tempFile.Name, New System.IO.FileInfo(newDirDest & tempFile.Name))
                                                    End If
                                                    reflection.AddFile(New System.IO.FileInfo(newDirDest & tempFile.Name))
                                                Else
                                                    ' A listed file that has disappeared is reported as
                                                    ' not copied instead of failing the run.
                                                    reflection.AddItemNotCopied(tempFile.FullName)
                                                End If
                                            Catch ePath As PathTooLongException
                                                reflection.AddItemNotCopied(tempFile.FullName)
                                            Catch eIO As IOException
                                                reflection.AddItemNotCopied(tempFile.FullName)
                                            Catch eUnauth As UnauthorizedAccessException
                                                reflection.AddItemNotCopied(tempFile.FullName)
                                            End Try
                                        Next

                                    Catch ePath As PathTooLongException
                                    Catch eIO As IOException
                                    Catch eUnauth As UnauthorizedAccessException
                                    End Try
                                End If

                            Else

                                ' relative paths is not selected so make use of the relative paths hash table
                                ' which links a masterdirectory (root) to the files in this selected directory.
                                ' So we simply check the current directory and replace the matching root directory
                                ' with a name under the name of the reflection directory.
                                For Each rootDir As DirectoryInfo In RelativePaths.Values
                                    ' In relative mode, the first RelativePaths root that is a
                                    ' string prefix of the directory decides where it goes. A
                                    ' directory under no root is skipped and not reported.
                                    If dirinfo.FullName.StartsWith(rootDir.FullName) Then

                                        ' Example: root "C:\Users\Me\Docs" (Name "Docs") and
                                        ' directory "C:\Users\Me\Docs\Work" give
                                        ' "<reflection>\Docs\Work". A drive root "C:\" has Name
                                        ' "C:\", which becomes "C\", so "C:\Data" goes to
                                        ' "<reflection>\C\Data".
                                        Dim parentoffset As String = dirinfo.FullName.Replace(rootDir.FullName, "")
                                        Dim relativeDirName As String = rootDir.Name.Replace(":", "")
                                        ' this will include the whole directory
                                        Dim newDirDest As String = reflDirPath & relativeDirName & parentoffset
                                        If Me.CreateNewDirectory(newDirDest) Then

                                            ' new file structure created beging to copy files
                                            Dim mDir As MirrorDirInfo = Nothing
                                            If reflection.DoesContainSourceDirectory(dirinfo.FullName) Then
                                                mDir = reflection.RetrieveSourceDirectory(dirinfo.FullName)
                                            Else
                                                mDir = New MirrorDirInfo
                                                mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                                mDir.srcDirPath = dirinfo.FullName
                                            End If

                                            Try
                                                If Not reflection.Directories.ContainsKey(mDir.info.FullName) Then
                                                    reflection.Directories.Add(mDir.info.FullName, mDir)
                                                End If
                                            Catch ePath As PathTooLongException
                                            Catch eUnath As UnauthorizedAccessException
                                            End Try

                                            If Not newDirDest.EndsWith("\"c) Then newDirDest = newDirDest & "\"

                                            Try
                                                Dim dirFiles As ArrayList = GetDirectoryFiles(dirinfo)
                                                For Each tempFile As FileInfo In dirFiles

                                                    Try
                                                        frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                                                        If tempFile.Exists Then
                                                            tempFile.CopyTo(newDirDest & tempFile.Name, True)

                                                            ' add the new file info to the mirror
                                                            If Not mDir.files.ContainsKey(newDirDest & tempFile.Name) Then
                                                                mDir.files.Add(newDirDest & tempFile.Name, New System.IO.FileInfo(newDirDest & tempFile.Name))
                                                            End If
                                                            reflection.AddFile(New System.IO.FileInfo(newDirDest & tempFile.Name))
                                                        Else
                                                            reflection.AddItemNotCopied(tempFile.FullName)
                                                        End If
                                                    Catch ePath As PathTooLongException
                                                        reflection.AddItemNotCopied(tempFile.FullName)
                                                    Catch eIO As IOException
                                                        reflection.AddItemNotCopied(tempFile.FullName)
                                                    Catch eUnauth As UnauthorizedAccessException
                                                        reflection.AddItemNotCopied(tempFile.FullName)
                                                    End Try
                                                Next

                                            Catch ePath As PathTooLongException
                                            Catch eIO As IOException
                                            Catch eUnauth As UnauthorizedAccessException
                                            End Try
                                        End If
                                        Exit For

                                    End If
                                Next ' rootdir in relative paths

                            End If ' relative paths or reflect entire file system

                        End If 'directory exists

                    ElseIf data.GetType Is GetType(System.IO.FileInfo) Then
                        ' process file (includedfile files could not exist if the directory containing it
                        ' was included in the list as well)
                        Try

                            ' ok it may look cryptic but this does an important job of adding the directories that hold
                            ' backed up files to the mirror reflection. This is useful when a reflection results in only
                            ' empty directories. The document manager will not show empty directories only directories
                            ' that are holding files.
                            Dim tempFile As FileInfo = CType(data, System.IO.FileInfo) ' get the file info
                            frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                            If tempFile.Exists Then

                                ' file exists create a directory for it in the dest folder
                                If ReflectOriginalFS Then

                                    ' Files listed on their own drop the drive colon.
                                    ' "C:\Home\a.txt" therefore lands in "<reflection>\C\Home\",
                                    ' the same folder the directory branch builds for "C:\Home".
                                    Dim srcDirNoColon As String = tempFile.DirectoryName
                                    srcDirNoColon = srcDirNoColon.Replace(":", "")
                                    If Not srcDirNoColon.EndsWith("\"c) Then srcDirNoColon = srcDirNoColon & "\"
                                    Dim newDirDest As String = reflDirPath & srcDirNoColon

                                    If Me.CreateNewDirectory(newDirDest) Then

                                        Dim mDir As MirrorDirInfo = Nothing
                                        If reflection.DoesContainSourceDirectory(tempFile.DirectoryName) Then
                                            mDir = reflection.RetrieveSourceDirectory(tempFile.DirectoryName)
                                        Else
                                            mDir = New MirrorDirInfo
                                            mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                            mDir.srcDirPath = tempFile.DirectoryName
                                        End If

                                        Try
                                            If Not reflection.Directories.ContainsKey(mDir.info.FullName) Then
                                                reflection.Directories.Add(mDir.info.FullName, mDir)
                                            End If
                                        Catch ePath As PathTooLongException
                                        Catch eUnath As UnauthorizedAccessException
                                        End Try

                                        If Not newDirDest.EndsWith("\"c) Then newDirDest = newDirDest & "\"

                                        Try
                                            tempFile.CopyTo(newDirDest & tempFile.Name, True)

                                            ' add the file to the mirror dirinfo
                                            If Not mDir.files.ContainsKey(newDirDest & tempFile.Name) Then
                                                mDir.files.Add(newDirDest & tempFile.Name, New System.IO.FileInfo(newDirDest & tempFile.Name))
                                            End If
                                            ' add the new file info to the mirror
                                            reflection.AddFile(New System.IO.FileInfo(newDirDest & tempFile.Name))
                                        Catch ePath As PathTooLongException
                                            reflection.AddItemNotCopied(tempFile.FullName)
                                        Catch eIO As IOException
                                            reflection.AddItemNotCopied(tempFile.FullName)
                                        Catch eUnauth As UnauthorizedAccessException
                                            reflection.AddItemNotCopied(tempFile.FullName)
                                        End Try

                                    End If

                                Else

                                    For Each rootDir As DirectoryInfo In RelativePaths.Values
                                        ' The same first-prefix rule applies as for directories. A
                                        ' file under no root is neither copied nor reported.
                                        If tempFile.DirectoryName.StartsWith(rootDir.FullName) Then


                                            Dim parentoffset As String = tempFile.DirectoryName.Replace(rootDir.FullName, "")
                                            Dim relativeDirName As String = rootDir.Name.Replace(":", "")
                                            ' this will include the whole directory
                                            Dim newDirDest As String = reflDirPath & relativeDirName & parentoffset
                                            If Me.CreateNewDirectory(newDirDest) Then

                                                Dim mDir As MirrorDirInfo = Nothing
                                                If reflection.DoesContainSourceDirectory(tempFile.DirectoryName) Then
                                                    mDir = reflection.RetrieveSourceDirectory(tempFile.DirectoryName)
                                                Else
                                                    mDir = New MirrorDirInfo
                                                    mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                                    mDir.srcDirPath = tempFile.DirectoryName
                                                End If

                                                Try
                                                    If Not reflection.Directories.ContainsKey(mDir.info.FullName) Then
                                                        reflection.Directories.Add(mDir.info.FullName, mDir)
                                                    End If
                                                Catch ePath As PathTooLongException
                                                Catch eUnath As UnauthorizedAccessException
                                                End Try

                                                If Not newDirDest.EndsWith("\"c) Then newDirDest = newDirDest & "\"

                                                Try
                                                    frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                                                    If tempFile.Exists Then
                                                        tempFile.CopyTo(newDirDest & tempFile.Name, True)

                                                        ' add the file to the mirror dirinfo
                                                        If Not mDir.files.ContainsKey(newDirDest & tempFile.Name) Then
                                                            mDir.files.Add(newDirDest & tempFile.Name, New System.IO.FileInfo(newDirDest & tempFile.Name))
                                                        End If
                                                        ' add the new file info to the mirror
                                                        reflection.AddFile(New System.IO.FileInfo(newDirDest & tempFile.Name))

                                                    Else
                                                        reflection.AddItemNotCopied(tempFile.FullName)
                                                    End If
                                                Catch ePath As PathTooLongException
                                                    reflection.AddItemNotCopied(tempFile.FullName)
                                                Catch eIO As IOException
                                                    reflection.AddItemNotCopied(tempFile.FullName)
                                                Catch eUnauth As UnauthorizedAccessException
                                                    reflection.AddItemNotCopied(tempFile.FullName)
                                                End Try
                                            End If
                                            Exit For

                                        End If
                                    Next 'for each root dir

                                End If ' replicate entire file system or use relative paths

                            Else
                                ' file does not exist
                                reflection.AddItemNotCopied(tempFile.FullName)
                            End If
                        Catch ePath As PathTooLongException
                        Catch eIO As IOException
                        Catch eUnauth As UnauthorizedAccessException
                        End Try
                    End If

                Next

                ' mirror reflections list is done so add it to the list
                Dim reflDir As New DirectoryInfo(reflDirPath)
                ' Metadata is filled in only after all copying, then registered with
                ' AddReflection. A reflection with the same Name replaces the earlier one.
                reflection.BackupLocation = reflDir.FullName
                reflection.Name = reflDir.Name 'BC of date time stuff this could be list diff from dir.name
                reflection.BackupDate = DateTime.Now
                ' These back references let ReflectionCompleted read myMirror.Name for its popup.
                reflection.myMirror = Me
                reflection.frm = frm

                ' set the reflection for the mirror we are dealing with (Me)
                AddReflection(reflection)

                ' update the last reflection info for this mirror
                LastReflectionDate = DateTime.Now

                ' save the last reflection date here and save the mirror (done in ReflectionCompleted())
                newReflection = reflection

                ' archive the new directory or file collections
                If ArchiveReflections Then
                    ' newReflection must be set before this call, because CompressReflection does
                    ' nothing while it is Nothing.
                    CompressReflection(reflDir)
                End If

                ' Cleared before Invoke because ReflectionCompleted does nothing while
                ' busyReflecting is True. Invoke runs ReflectionCompleted on the UI thread and
                ' waits for it to return.
                busyReflecting = False

                ' send message to update GUI
                frm.Invoke(New EventHandler(AddressOf ReflectionCompleted))

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            busyReflecting = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It adds a tree node for the new reflection (image 3 when some items
    ''' were not copied, 2 otherwise), refreshes the view and passes the mirror, with its updated
    ''' NumberCount and LastReflectionDate, to mirFileMan.SaveMirror. The Finally resets the cursor,
    ''' status bar and progress bar even when the guards skip the work.
    ''' </summary>
    Public Sub ReflectionCompleted(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not frm Is Nothing Then
                If Not myTreeNode Is Nothing Then
                    If Not busyReflecting Then
                        If Not newReflection Is Nothing Then
                            ' add the mirror to the treenode
                            Dim t As New TreeNode(newReflection.Name) ' for now... Name not the best thing, if no notes are added it comes out as blank
                            t.Tag = newReflection

                            If newReflection.ItemsNotCopied.Count > 0 Then
                                t.ImageIndex = 3
                                t.SelectedImageIndex = 3
                            Else
                                t.ImageIndex = 2
                                t.SelectedImageIndex = 2
                            End If

                            newReflection.myTreeNode = t ' set the refelctions treenode reference
                            myTreeNode.Nodes.Add(t)
                            frm.trvMyMirrors.Refresh()

                            ' populate the listview for this mirror
                            frm.PopulateMirrorView(Me)

                            ' add all files to usedfiles for the drive
                            newReflection.SetAllDrivesUsedInReflection()

                            ' save current mirror
                            frm.mirFileMan.SaveMirror(Me)

                            UpdateMyStatusInfo()
                            frm.StopTaskBarAnimation()

                            frm.ShowInfoPopup("Reflection Completed: " & newReflection.myMirror.Name)

                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally

            Me.frm.Cursor = Cursors.Default
            Me.frm.StatusBarPanelInfo.Text = "Idle"

            If Not myProgressBar Is Nothing Then
                myProgressBar.Value = 0
                myProgressBar.Visible = False
            End If
            Me.frm.stsbMain.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the folder exists afterwards. It collapses "\\" to "\" in one pass, so
    ''' "E:\Backup\\Docs" becomes "E:\Backup\Docs". Returns False on path, IO or access errors, and
    ''' callers then skip that folder's files.
    ''' </summary>
    Private Function CreateNewDirectory(ByVal dstPath As String) As Boolean
        Try

            ' replace all "\\" with a "\"
            dstPath = dstPath.Replace("\\", "\")

            Try
                If Not Directory.Exists(dstPath) Then
                    Directory.CreateDirectory(dstPath)
                End If
            Catch ePath As PathTooLongException
                Return False
            Catch eIO As IOException
                Return False
            Catch eUnauth As UnauthorizedAccessException
                Return False
            End Try

            Return True

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the FileInfo entries of IncludedItems whose DirectoryName equals the directory's
    ''' FullName exactly. Returns an empty list for Nothing, and Nothing if enumeration fails.
    ''' </summary>
    Private Function GetDirectoryFiles(ByRef dirInfo As DirectoryInfo) As ArrayList
        Try
            Dim files As New ArrayList
            If Not dirInfo Is Nothing Then
                Dim data As Object
                Dim fInfo As FileInfo
                ' list all files in the FileList that are in this directory and cycle through them
                For Each data In IncludedItems.Values
                    If data.GetType Is GetType(System.IO.FileInfo) Then
                        fInfo = CType(data, FileInfo) ' sets the file info object
                        If StrComp(fInfo.DirectoryName, dirInfo.FullName) = 0 Then
                            files.Add(fInfo)
                        End If
                    End If
                Next
            End If

            Return files

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ' use this fuction to initializes the mirror for file watching
    ' so we need a new thread that gets IO information off the file system and adds
    ' it to the correct reflections filesharing dataset, then for the entire built dataset
    ' we add it to the directory filewatcher for changes and monitor them... easy.
    Private Sub InitializeMirrorChanges()
        ' Starts StartInitializingForMirrorChanges on a background thread unless a reflection is
        ' running. When it is skipped, the watchers stay disabled and the event thread stays
        ' unstarted until the next enable.
        Try
            If Not busyReflecting Then

                ' update mirror status
                frm.StartTaskBarAnimation()

                UpdateMyStatusInfo("Initializing mirror...")

                ' start new thread for reflection
                myThread = New Threading.Thread(AddressOf StartInitializingForMirrorChanges)
                myThread.Priority = Threading.ThreadPriority.AboveNormal
                myThread.IsBackground = True
                myThread.Start()

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the single sync reflection that continual sync keeps current. Unlike StartReflecting,
    ''' it walks each included directory on disk recursively. It writes into the fixed folder
    ''' DestinationPath\Name\ with no number or date, so a re-initialization copies over the
    ''' previous sync tree. The reflection is always named "Sync Reflection", so AddReflection
    ''' replaces the old one.
    ''' </summary>
    Private Sub StartInitializingForMirrorChanges()
        Try
            ' Started from the form's Load when a mirror is loaded with continual sync on. Mono raises
            ' Load before it records the thread that owns the form's window, and until then Invoke
            ' runs on this thread, so the work waits for the end of Load.
            While Not frm.InvokeRequired AndAlso Not frm.IsDisposed
                Threading.Thread.Sleep(50)
            End While
            If Not Me Is Nothing Then
                ' The same checks and messages as in StartReflecting.
                If IncludedItems.Count = 0 Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("No files or folders to mirror are selected." & vbNewLine & "Make your selection in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("No files or folders to mirror are selected.")
                    Exit Sub
                End If

                If DestinationPath.Length = 0 Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("No destination folder for reflections is selected." & vbNewLine & "Select a destination folder in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("No destination folder for reflections is selected.")
                    Exit Sub
                End If

                If Not Directory.Exists(DestinationPath) Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("The destination folder for reflections does not exist." & vbNewLine & "Select a valid folder in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("The destination folder for reflections does not exist.")
                    Exit Sub
                End If

                If DestinationPath.StartsWith("\") Then
                    If BackupMethod = BackupMethods.ManuallyBackup Then
                        ShowNote("The destination folder for reflections is not valid." & vbNewLine & "Select a valid folder in the mirror's settings dialog.")
                    End If
                    frm.StopTaskBarAnimation()
                    UpdateMyStatusInfo("The destination folder for reflections is not valid.")
                    Exit Sub
                End If

                busyReflecting = True

                ' show the progress bar with the animated marque image if auto BU is manual or force it to happen
                ' then hide it when done
                frm.Invoke(New EventHandler(AddressOf ResetProgressBar))

                ' take initial reflection of the mirror for the first sync reflection
                Dim reflDirPath As String = DestinationPath & "\" & Name

                If Not reflDirPath.EndsWith("\"c) Then
                    reflDirPath &= "\"
                End If

                ' obtain an instance to the mirror reflections dataset
                Dim reflection As New MirrorReflection
                reflection.IsSyncReflection = True ' flag as synchronization reflection
                ' Filled by InitDirForChanges and kept apart from IncludedItems until the loop
                ' below ends.
                Dim incDirs As New Hashtable
                Dim incFiles As New Hashtable

                ' here we start to perform the actual event watch initialization, 
                ' so what we do is build the sync reflection while we run though the directories and create
                ' the "included dirs" & "included files" watchers for the new dir/file object added to the 
                ' mirror reflection

                Dim key As String
                Dim data As Object
                Dim incFile As FileInfo
                Dim dirinfo As DirectoryInfo

                For Each key In IncludedItems.Keys
                    data = IncludedItems.Item(key)
                    ' This step plus the ones below advance the bar more than once per entry;
                    ' the bar stops at Maximum.
                    frm.Invoke(New EventHandler(AddressOf StepProgressBar))

                    If data.GetType Is GetType(System.IO.DirectoryInfo) Then
                        ' process directory
                        dirinfo = CType(data, DirectoryInfo) ' sets the dirinfo object key
                        ' Recurses through the directory on disk, copying every file and recording
                        ' each directory and copied file into incDirs and incFiles.
                        InitDirForChanges(dirinfo, reflDirPath, reflection, incDirs, incFiles)

                    ElseIf data.GetType Is GetType(System.IO.FileInfo) Then
                        ' add this file to the mirror

                        Try

                            ' ok it may look cryptic but this does an important job of adding the directories that hold
                            ' backed up files to the mirror reflection. This is useful when a reflection results in only
                            ' empty directories. The document manager will not show empty directories only directories
                            ' that are holding files.
                            incFile = CType(data, System.IO.FileInfo) ' get the file info
                            frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                            If incFile.Exists Then

                                ' file exists create a directory for it in the dest folder
                                If ReflectOriginalFS Then

                                    Dim srcDirNoColon As String = incFile.DirectoryName
                                    srcDirNoColon = srcDirNoColon.Replace(":", "")
                                    If Not srcDirNoColon.EndsWith("\"c) Then srcDirNoColon = srcDirNoColon & "\"
                                    Dim newDirDest As String = reflDirPath & srcDirNoColon

                                    If Me.CreateNewDirectory(newDirDest) Then

                                        Dim mDir As MirrorDirInfo = Nothing
                                        If reflection.DoesContainSourceDirectory(incFile.DirectoryName) Then
                                            mDir = reflection.RetrieveSourceDirectory(incFile.DirectoryName)
                                        Else
                                            mDir = New MirrorDirInfo
                                            mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                            mDir.srcDirPath = incFile.DirectoryName
                                        End If

                                        Try
                                            If Not reflection.Directories.ContainsKey(mDir.info.FullName) Then
                                                reflection.Directories.Add(mDir.info.FullName, mDir)
                                            End If
                                        Catch ePath As PathTooLongException
                                        Catch eUnath As UnauthorizedAccessException
                                        End Try

                                        If Not newDirDest.EndsWith("\"c) Then newDirDest = newDirDest & "\"

                                        Try
                                            incFile.CopyTo(newDirDest & incFile.Name, True)

                                            ' add the file to the mirror dirinfo
                                            If Not mDir.files.ContainsKey(newDirDest & incFile.Name) Then
                                                mDir.files.Add(newDirDest & incFile.Name, New System.IO.FileInfo(newDirDest & incFile.Name))
                                            End If
                                            ' add the new file info to the mirror
                                            reflection.AddFile(New System.IO.FileInfo(newDirDest & incFile.Name))
                                        Catch ePath As PathTooLongException
                                            reflection.AddItemNotCopied(incFile.FullName)
                                        Catch eIO As IOException
                                            reflection.AddItemNotCopied(incFile.FullName)
                                        Catch eUnauth As UnauthorizedAccessException
                                            reflection.AddItemNotCopied(incFile.FullName)
                                        End Try

                                    End If

                                Else

                                    For Each rootDir As DirectoryInfo In RelativePaths.Values
                                        If incFile.DirectoryName.StartsWith(rootDir.FullName) Then


                                            Dim parentoffset As String = incFile.DirectoryName.Replace(rootDir.FullName, "")
                                            Dim relativeDirName As String = rootDir.Name.Replace(":", "")
                                            ' this will include the whole directory
                                            Dim newDirDest As String = reflDirPath & relativeDirName & parentoffset
                                            If Me.CreateNewDirectory(newDirDest) Then

                                                Dim mDir As MirrorDirInfo = Nothing
                                                If reflection.DoesContainSourceDirectory(incFile.DirectoryName) Then
                                                    mDir = reflection.RetrieveSourceDirectory(incFile.DirectoryName)
                                                Else
                                                    mDir = New MirrorDirInfo
                                                    mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                                    mDir.srcDirPath = incFile.DirectoryName
                                                End If

                                                Try
                                                    If Not reflection.Directories.ContainsKey(mDir.info.FullName) Then
                                                        reflection.Directories.Add(mDir.info.FullName, mDir)
                                                    End If
                                                Catch ePath As PathTooLongException
                                                Catch eUnath As UnauthorizedAccessException
                                                End Try

                                                If Not newDirDest.EndsWith("\"c) Then newDirDest = newDirDest & "\"

                                                Try
                                                    frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                                                    If incFile.Exists Then
                                                        incFile.CopyTo(newDirDest & incFile.Name, True)

                                                        ' add the file to the mirror dirinfo
                                                        If Not mDir.files.ContainsKey(newDirDest & incFile.Name) Then
                                                            mDir.files.Add(newDirDest & incFile.Name, New System.IO.FileInfo(newDirDest & incFile.Name))
                                                        End If
                                                        ' add the new file info to the mirror
                                                        reflection.AddFile(New System.IO.FileInfo(newDirDest & incFile.Name))

                                                    Else
                                                        reflection.AddItemNotCopied(incFile.FullName)
                                                    End If
                                                Catch ePath As PathTooLongException
                                                    reflection.AddItemNotCopied(incFile.FullName)
                                                Catch eIO As IOException
                                                    reflection.AddItemNotCopied(incFile.FullName)
                                                Catch eUnauth As UnauthorizedAccessException
                                                    reflection.AddItemNotCopied(incFile.FullName)
                                                End Try
                                            End If
                                            Exit For

                                        End If
                                    Next 'for each root dir

                                End If ' replicate entire file system or use relative paths

                            Else
                                ' file does not exist
                                reflection.AddItemNotCopied(incFile.FullName)
                            End If
                        Catch ePath As PathTooLongException
                        Catch eIO As IOException
                        Catch eUnauth As UnauthorizedAccessException
                        End Try
                    End If

                Next

                ' add all the included files and directories watchers
                For Each d As DirectoryInfo In incDirs.Values
                    ' The directories and files found during the walk are kept in incDirs and
                    ' incFiles and only added here, after the For Each over IncludedItems.Keys has
                    ' finished. Adding to a Hashtable while its Keys are being enumerated throws
                    ' InvalidOperationException. After this step IncludedItems holds every
                    ' directory and copied file found under the included directories, which is
                    ' what lets the change handlers match single files by DoesContainFile.
                    IncludeDirectory(d)
                Next

                For Each f As FileInfo In incFiles.Values
                    IncludeFile(f)
                Next

                ' mirror reflections list is done so add it to the list
                Dim reflDir As New DirectoryInfo(reflDirPath)
                reflection.BackupLocation = reflDir.FullName
                reflection.Name = "Sync Reflection"
                reflection.BackupDate = DateTime.Now
                reflection.myMirror = Me
                reflection.frm = frm

                ' set the reflection for the mirror we are dealing with (Me)
                AddReflection(reflection)

                ' update the last reflection info for this mirror
                LastReflectionDate = DateTime.Now

                ' save the last reflection date here and save the mirror (done in InitializationOfMirrorChangesCompleted())
                newReflection = reflection

                'now start the mirror monitoring process
                eventQueue.Clear()
                ' The queue thread starts only now, after the sync reflection is built; clearing
                ' first drops anything queued earlier. The watchers are enabled after the thread
                ' has started, so the events they raise always find a running consumer.
                If Not eventQueueThread Is Nothing Then eventQueueThread.Start()

                ' start monitoring the file system
                If Not fileWatchers Is Nothing Then
                    For Each watch As System.IO.FileSystemWatcher In fileWatchers.Values
                        watch.EnableRaisingEvents = True ' start the watch dog
                    Next
                End If
                busyReflecting = False

                ' send message to update GUI
                frm.Invoke(New EventHandler(AddressOf InitializationOfMirrorChangesCompleted))

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            busyReflecting = False
        End Try
    End Sub

    ''' <summary>
    ''' The UI-thread counterpart of ReflectionCompleted for the sync reflection. Any existing node
    ''' titled "Sync Reflection" is replaced so the tree shows only one, matching AddReflection's
    ''' replacement by name. Image 4 marks the sync node.
    ''' </summary>
    Public Sub InitializationOfMirrorChangesCompleted(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not frm Is Nothing Then
                If Not myTreeNode Is Nothing Then
                    If Not busyReflecting Then
                        If Not newReflection Is Nothing Then
                            ' add the mirror to the treenode
                            Dim t As New TreeNode("Sync Reflection")
                            t.Tag = newReflection
                            t.ImageIndex = 4
                            t.SelectedImageIndex = 4

                            ' if it's an existing sync reflection remove it.. and add the new one
                            Dim delnode As TreeNode = Nothing
                            For Each tempNode As TreeNode In myTreeNode.Nodes
                                If StrComp(tempNode.Text, "Sync Reflection") = 0 Then
                                    delnode = tempNode
                                    Exit For
                                End If
                            Next
                            If Not delnode Is Nothing AndAlso myTreeNode.Nodes.Contains(delnode) Then
                                myTreeNode.Nodes.Remove(delnode)
                            End If

                            newReflection.myTreeNode = t ' set the refelctions treenode reference
                            myTreeNode.Nodes.Add(t)
                            frm.trvMyMirrors.Refresh()

                            ' populate the listview for this mirror
                            frm.PopulateMirrorView(Me)

                            ' add all files to usedfiles for the drive
                            newReflection.SetAllDrivesUsedInReflection()

                            ' save current mirror
                            frm.mirFileMan.SaveMirror(Me)

                            UpdateMyStatusInfo()
                            frm.StopTaskBarAnimation()

                            frm.ShowInfoPopup("Mirror Initialization Completed: " & newReflection.myMirror.Name)

                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally

            Me.frm.Cursor = Cursors.Default
            Me.frm.StatusBarPanelInfo.Text = "Idle"

            If Not myProgressBar Is Nothing Then
                myProgressBar.Value = 0
                myProgressBar.Visible = False
            End If
            Me.frm.stsbMain.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Copies one directory's files into the sync reflection, then recurses into its
    ''' subdirectories. Every directory visited and every copied file is added to dirsToInclude and
    ''' filesToInclude by full name, to be merged into IncludedItems once the caller's enumeration
    ''' ends. An exception in one subdirectory is swallowed so its siblings are still processed, and
    ''' any other error ends this directory without a report.
    ''' </summary>
    Private Sub InitDirForChanges(ByRef dirInfo As DirectoryInfo, ByVal finalDestPath As String, _
                                  ByRef newReflec As MirrorReflection, _
                                  ByRef dirsToInclude As Hashtable, ByRef filesToInclude As Hashtable)
        Try
            If Not (dirInfo Is Nothing) And Not (newReflec Is Nothing) Then
                If dirInfo.Exists Then

                    ' add the current directory and it's files to the list of included files
                    ' what this does is cache the included files so that there could be a change event between the
                    ' cached files and the live system or the scan of the reflection to the live system. So thiws way
                    ' we can base the reflection on change events rather than a scan, so all we do is stay uptodate by
                    ' reflectiing the changes to the reflection rather than the current system state.

                    If Not dirsToInclude Is Nothing Then
                        If Not (dirsToInclude.Contains(dirInfo.FullName)) Then
                            dirsToInclude.Add(dirInfo.FullName, dirInfo)
                        End If
                    End If

                    If ReflectOriginalFS Then

                        Dim pathParts() As String = dirInfo.FullName.Split(":"c) ' seperate off root dir with the C:\ so we get c and \home
                        Dim driveFolder As String = If(pathParts.Length > 1, pathParts(0), "")
                        Dim pathBelowDrive As String = pathParts(pathParts.Length - 1)
                        If driveFolder <> "" AndAlso Not driveFolder.EndsWith("\"c) Then driveFolder &= "\"c
                        If pathBelowDrive.StartsWith("\"c) Then pathBelowDrive = pathBelowDrive.TrimStart("\"c)
                        Dim newDirDest As String = finalDestPath & driveFolder & pathBelowDrive

                        If Me.CreateNewDirectory(newDirDest) Then

                            ' new file structure created beging to copy files
                            Dim mDir As MirrorDirInfo = Nothing
                            If newReflec.DoesContainSourceDirectory(dirInfo.FullName) Then
                                mDir = newReflec.RetrieveSourceDirectory(dirInfo.FullName)
                            Else
                                mDir = New MirrorDirInfo
                                mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                mDir.srcDirPath = dirInfo.FullName
                            End If
                            Try

                                If Not newReflec.Directories.ContainsKey(mDir.info.FullName) Then
                                    newReflec.Directories.Add(mDir.info.FullName, mDir)
                                End If

                            Catch ePath As PathTooLongException
                            Catch eUnath As UnauthorizedAccessException
                            End Try

                            If Not newDirDest.EndsWith("\"c) Then newDirDest &= "\"c

                            Try

                                ' Lists the folder on disk, unlike GetDirectoryFiles, so files
                                ' that were never selected one by one are mirrored too.
                                For Each tempFile As FileInfo In dirInfo.GetFiles()
                                    Try
                                        frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                                        If tempFile.Exists Then
                                            tempFile.CopyTo(newDirDest & tempFile.Name, True)

                                            ' add the new file info to the mirror
                                            If Not mDir.files.ContainsKey(newDirDest & tempFile.Name) Then
                                                mDir.files.Add(newDirDest & tempFile.Name, New System.IO.FileInfo(newDirDest & tempFile.Name))
                                            End If
                                            newReflec.AddFile(New System.IO.FileInfo(newDirDest & tempFile.Name))

                                            ' add the included file
                                            If Not filesToInclude Is Nothing Then
                                                If Not (filesToInclude.Contains(tempFile.FullName)) Then
                                                    ' Only files that copied successfully are added, so
                                                    ' later Changed events for a file that failed to
                                                    ' copy are ignored.
                                                    filesToInclude.Add(tempFile.FullName, tempFile)
                                                End If
                                            End If
                                        Else
                                            newReflec.AddItemNotCopied(tempFile.FullName)
                                        End If
                                    Catch ePath As PathTooLongException
                                        newReflec.AddItemNotCopied(tempFile.FullName)
                                    Catch eIO As IOException
                                        newReflec.AddItemNotCopied(tempFile.FullName)
                                    Catch eUnauth As UnauthorizedAccessException
                                        newReflec.AddItemNotCopied(tempFile.FullName)
                                    End Try
                                Next

                            Catch ePath As PathTooLongException
                            Catch eIO As IOException
                            Catch eUnauth As UnauthorizedAccessException
                            End Try

                        End If

                    Else

                        ' In relative mode the first matching root decides. A subdirectory outside
                        ' every root is not copied, but it is still recorded in dirsToInclude and
                        ' recursed into.
                        For Each rootDir As DirectoryInfo In RelativePaths.Values
                            If dirInfo.FullName.StartsWith(rootDir.FullName) Then

                                Dim parentoffset As String = dirInfo.FullName.Replace(rootDir.FullName, "")
                                Dim relativeDirName As String = rootDir.Name.Replace(":", "")
                                ' this will include the whole directory
                                Dim newDirDest As String = finalDestPath & relativeDirName & parentoffset
                                If Me.CreateNewDirectory(newDirDest) Then

                                    ' new file structure created beging to copy files
                                    Dim mDir As MirrorDirInfo = Nothing
                                    If newReflec.DoesContainSourceDirectory(dirInfo.FullName) Then
                                        mDir = newReflec.RetrieveSourceDirectory(dirInfo.FullName)
                                    Else
                                        mDir = New MirrorDirInfo
                                        mDir.info = New System.IO.DirectoryInfo(newDirDest)
                                        mDir.srcDirPath = dirInfo.FullName
                                    End If

                                    Try
                                        If Not newReflec.Directories.ContainsKey(mDir.info.FullName) Then
                                            newReflec.Directories.Add(mDir.info.FullName, mDir)
                                        End If
                                    Catch ePath As PathTooLongException
                                    Catch eUnath As UnauthorizedAccessException
                                    End Try

                                    If Not newDirDest.EndsWith("\"c) Then newDirDest = newDirDest & "\"

                                    Try

                                        For Each tempFile As FileInfo In dirInfo.GetFiles()

                                            Try
                                                frm.Invoke(New EventHandler(AddressOf StepProgressBar))
                                                If tempFile.Exists Then
                                                    tempFile.CopyTo(newDirDest & tempFile.Name, True)

                                                    ' add the new file info to the mirror
                                                    If Not mDir.files.ContainsKey(newDirDest & tempFile.Name) Then
                                                        mDir.files.Add(newDirDest & tempFile.Name, New System.IO.FileInfo(newDirDest & tempFile.Name))
                                                    End If
                                                    newReflec.AddFile(New System.IO.FileInfo(newDirDest & tempFile.Name))

                                                    ' add include file
                                                    If Not filesToInclude Is Nothing Then
                                                        If Not (filesToInclude.Contains(tempFile.FullName)) Then
                                                            filesToInclude.Add(tempFile.FullName, tempFile)
                                                        End If
                                                    End If
                                                Else
                                                    newReflec.AddItemNotCopied(tempFile.FullName)
                                                End If
                                            Catch ePath As PathTooLongException
                                                newReflec.AddItemNotCopied(tempFile.FullName)
                                            Catch eIO As IOException
                                                newReflec.AddItemNotCopied(tempFile.FullName)
                                            Catch eUnauth As UnauthorizedAccessException
                                                newReflec.AddItemNotCopied(tempFile.FullName)
                                            End Try
                                        Next

                                    Catch ePath As PathTooLongException
                                    Catch eIO As IOException
                                    Catch eUnauth As UnauthorizedAccessException
                                    End Try
                                End If
                                Exit For

                            End If
                        Next ' rootdir in relative paths

                    End If

                    ' Recursion depth follows folder depth. If GetDirectories fails, for example
                    ' on access denied, the outer Catch ends this level.
                    For Each d As DirectoryInfo In dirInfo.GetDirectories()
                        Try
                            InitDirForChanges(d, finalDestPath, newReflec, dirsToInclude, filesToInclude)
                        Catch ex As Exception
                        End Try
                    Next

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties the progress bar for a run over IncludedItems. It and the two helpers below run on the
    ''' form's thread: the worker threads call them through frm.Invoke, as Mono, unlike Windows, does
    ''' not pass a control's calls to the thread that made it.
    ''' </summary>
    Private Sub ResetProgressBar(ByVal sender As Object, ByVal e As EventArgs)
        If myProgressBar Is Nothing Then SetupGUIElements()
        myProgressBar.Value = 0
        ' Maximum counts IncludedItems entries, but the bar is also stepped for each file
        ' copied, so it can reach the end early. Increment stops at Maximum.
        myProgressBar.Maximum = IncludedItems.Count 'total items to perform a reflection
        myProgressBar.Minimum = 0
        myProgressBar.Step = 1
    End Sub

    Private Sub StepProgressBar(ByVal sender As Object, ByVal e As EventArgs)
        myProgressBar.Increment(1)
    End Sub

    Private Sub ShowNote(ByVal text As String)
        If frm.InvokeRequired Then
            frm.Invoke(New Action(Of String)(AddressOf ShowNote), text)
        Else
            MessageBox.Show(text, "Please Note", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Picks the status text from BackupMethod and AutoBackupMethod. Values outside 0 to 1 and 0 to
    ''' 2 leave the current status unchanged.
    ''' </summary>
    Public Sub UpdateMyStatusInfo()
        Try
            If BackupMethod = BackupMethods.ManuallyBackup Then
                UpdateMyStatusInfo("Manual")
            ElseIf BackupMethod = BackupMethods.AutoBackup Then
                If AutoBackupMethod = 0 Then
                    ' by time method
                    If AutoBackupEnable Then UpdateMyStatusInfo("Automatic: Enabled") Else UpdateMyStatusInfo("Automatic: Disabled")
                ElseIf AutoBackupMethod = 1 Then
                    ' by day of week and time
                    If AutoBackupEnable Then UpdateMyStatusInfo("Automatic: Enabled") Else UpdateMyStatusInfo("Automatic: Disabled")
                ElseIf AutoBackupMethod = 2 Then
                    ' continual sync
                    If AutoBackupEnable Then UpdateMyStatusInfo("Automatic (Continual Sync): Enabled") Else UpdateMyStatusInfo("Automatic (Continual Sync): Disabled")
                End If

            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text, then shows it in column 3 of the list row whose Tag is this mirror's tree
    ''' node, and in the header label when that node is selected. Without a form, only myStatusInfo
    ''' changes.
    ''' </summary>
    Public Sub UpdateMyStatusInfo(ByVal info As String)
        Try

            myStatusInfo = info

            If Not frm Is Nothing Then
                If frm.InvokeRequired Then
                    frm.Invoke(New Action(Of String)(AddressOf UpdateMyStatusInfo), info)
                    Exit Sub
                End If

                ' update the listview
                For Each itm As ListViewItem In frm.lstMirrorInfo.Items
                    If Not itm.Tag Is Nothing AndAlso itm.Tag.GetType Is GetType(TreeNode) Then
                        If itm.Tag Is myTreeNode Then
                            itm.SubItems(3).Text = myStatusInfo
                            frm.lstMirrorInfo.Refresh()
                            Exit For
                        End If
                    End If
                Next

                ' update the label for the current selected data if any
                If Not frm.trvMyMirrors.SelectedNode Is Nothing AndAlso frm.trvMyMirrors.SelectedNode Is myTreeNode Then
                    frm.lblSelMirStatus.Text = myStatusInfo
                    frm.pnlMirrorInfoHeader.Refresh()
                End If

            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub TestDeserializationSetup()
        Try
            gofer.HandleError("Testing Mirror Setup")
            For Each refl As MirrorReflection In Reflections.Values
                refl.Test()
            Next
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Zips the reflection folder into a sibling archive, so "E:\Backup\Docs (3)\" becomes
    ''' "E:\Backup\Docs (3).zip". The folder is deleted recursively only when Zip reports success;
    ''' otherwise its files stay on disk.
    ''' </summary>
    Private Sub CompressReflection(ByRef dstDir As DirectoryInfo)
        Try
            If Not newReflection Is Nothing AndAlso Not dstDir Is Nothing AndAlso Not dstDir.Parent Is Nothing Then
                Dim parentDir As DirectoryInfo = dstDir.Parent
                If parentDir.Exists Then
                    UpdateMyStatusInfo("Archiving reflection...")

                    Dim ziping As New Zip
                    AddHandler ziping.zipfileCompleted, AddressOf zipStep

                    Dim srcPath As String = dstDir.FullName
                    If srcPath.EndsWith("\"c) Or srcPath.EndsWith("/"c) Then srcPath = srcPath.TrimEnd("\"c, "/"c)
                    Dim zipFileName As String = parentDir.FullName & "\" & dstDir.Name & ".zip"

                    ' zip the directory and it's contents
                    Dim zipped As Boolean = ziping.Zip(zipFileName, srcPath, ZipCompressionLevel)

                    If zipped Then
                        newReflection.ArchiveFileName = zipFileName
                        newReflection.Archived = True
                        ' delete old stuff later for now delete by removing the entire dir
                        Try
                            ' If the delete fails, the folder stays in place next to the archive.
                            If dstDir.Exists Then dstDir.Delete(True)
                        Catch ePath As PathTooLongException
                        Catch eIO As IOException
                        Catch eUnauth As UnauthorizedAccessException
                        End Try
                    Else
                        ' reported on the form's thread, as the reflection thread's notes are
                        frm.Invoke(New Action(Of String)(AddressOf gofer.HandleError), "The reflection could not be archived to " & zipFileName)
                    End If

                End If
            End If

        Catch ePath As PathTooLongException
        Catch eIO As IOException
        Catch eUnauth As UnauthorizedAccessException
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub zipStep()
        Try
            ' what to do on a zip step... (could be used for a progress meter)
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub unzipStep()
        Try
            ' what to do on a unzip step... (could be used for a progress meter)
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

#End Region ' mirror functions

End Class
