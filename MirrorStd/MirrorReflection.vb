' Keeps the record of one reflection, which is a backed-up set of source folders and files, and
' restores, archives and queries it. All of its state lives in the serializable Hashtable items,
' which the constructor seeds and the typed properties read and write by key. The NonSerialized
' fields link to the mirror settings, the main form and the wait form, and they are not carried
' over. Each public Restore method first runs PromptRestoreSettings, which may unzip an archived
' reflection and write the confirmed options into myMirror. It then shows a wait form, hands
' MirrorDirInfo entries to one of the private copy routines, and closes the wait form in Finally.
Imports System.IO

''' <summary>
''' Instances are marked Serializable, but only items is serialized; every other field here is
''' NonSerialized and must be set again on an instance that was loaded rather than constructed.
''' </summary>
<Serializable()> Public Class MirrorReflection

    'framework
    <NonSerialized()> Public gofer As New Gofer.GoferTools
    <NonSerialized()> Public myTreeNode As TreeNode = Nothing
    ''' <summary>
    ''' Supplies the restore options (original location, keep original paths, overwrite method,
    ''' target path) and the zip compression level; the public restore methods and ZipReflection
    ''' skip their work when it is Nothing.
    ''' </summary>
    <NonSerialized()> Public myMirror As Mirror = Nothing
    ''' <summary>
    ''' Main form whose status bar UpdateStatusBar writes to; while it is Nothing, status messages
    ''' are dropped.
    ''' </summary>
    <NonSerialized()> Public frm As frmMain = Nothing
    ''' <summary>
    ''' The wait window most recently created by ShowWaitForm; HideWaitForm hides and closes it but
    ''' leaves the reference in place.
    ''' </summary>
    <NonSerialized()> Public waitForm As frmWait = Nothing

    'class attributes
    Public items As Collections.Hashtable = Nothing

    ''' <summary>
    ''' Seeds every key the properties read, so a getter on a new instance finds its key; Version
    ''' starts at "0.1", BackupDate at Nothing and the four collections empty.
    ''' </summary>
    Public Sub New()

        Try

            items = New Collections.Hashtable
            items.Add("Version", "0.1")
            items.Add("Name", "")
            ' Stored as Nothing; the BackupDate getter turns that into the default Date value,
            ' because VB converts Nothing to a value type's default.
            items.Add("BackupDate", Nothing)
            items.Add("BackupLocation", "")
            ' Directories holds MirrorDirInfo values; the recursive restore looks children up by a
            ' DirectoryInfo's FullName, so keys are expected to be full folder paths.
            items.Add("Directories", New Collections.Hashtable)
            ' Files maps each file's exact FullName to its MirrorFileInfo, as AddFile stores it.
            items.Add("Files", New collections.Hashtable)
            items.Add("Archived", False)
            items.Add("ArchiveFileName", "")
            ' A Double running total that AddFile increases and RemoveFile decreases by each
            ' file's recorded size.
            items.Add("Size", 0.0)
            items.Add("ItemsNotCopied", New ArrayList)

            items.Add("IsSyncReflection", False)

            ' Drives maps a drive root such as "D:\" to its WMI drive type code, filled by
            ' SetAllDrivesUsedInReflection.
            items.Add("Drives", New Collections.Hashtable)

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Only the constructor sets this key, and no method in this class changes it afterwards.
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return items("Version")
        End Get
    End Property

    ''' <summary>
    ''' This property and the ones after it are typed views of one items key each; the getter
    ''' returns the stored Object, converted to the property type on return.
    ''' </summary>
    Public Property Name() As String
        Get
            Return items("Name")
        End Get
        Set(ByVal Value As String)
            items("Name") = Value
        End Set
    End Property

    ''' <summary>
    ''' A new instance holds Nothing here, which reads back as the default Date rather than a real
    ''' backup time.
    ''' </summary>
    Public Property BackupDate() As Date
        Get
            Return items("BackupDate")
        End Get
        Set(ByVal Value As Date)
            items("BackupDate") = Value
        End Set
    End Property

    Public Property BackupLocation() As String
        Get
            Return items("BackupLocation")
        End Get
        Set(ByVal Value As String)
            items("BackupLocation") = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new table replaces every entry that the path lookups and restore methods iterate
    ''' over.
    ''' </summary>
    Public Property Directories() As Collections.Hashtable
        Get
            Return items("Directories")
        End Get
        Set(ByVal Value As Collections.Hashtable)
            items("Directories") = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new table does not touch Size, which keeps whatever AddFile and RemoveFile have
    ''' accumulated.
    ''' </summary>
    Public Property Files() As Collections.Hashtable
        Get
            Return items("Files")
        End Get
        Set(ByVal Value As collections.Hashtable)
            items("Files") = Value
        End Set
    End Property

    ''' <summary>
    ''' ZipReflection sets this True after a successful zip, and the restore checks set it when
    ''' BackupLocation no longer exists; only a successful UnZipReflection clears it.
    ''' </summary>
    Public Property Archived() As Boolean
        Get
            Return items("Archived")
        End Get
        Set(ByVal Value As Boolean)
            items("Archived") = Value
        End Set
    End Property

    ''' <summary>
    ''' Full path of the .zip written by ZipReflection; while it is empty, UnZipReflection reports
    ''' the reflection content itself as missing rather than an archive.
    ''' </summary>
    Public Property ArchiveFileName() As String
        Get
            Return items("ArchiveFileName")
        End Get
        Set(ByVal Value As String)
            items("ArchiveFileName") = Value
        End Set
    End Property

    ''' <summary>
    ''' Equals the sum of sizes added by AddFile minus those removed by RemoveFile, as long as Files
    ''' is not replaced directly.
    ''' </summary>
    Public Property Size() As Double
        Get
            Return items("Size")
        End Get
        Set(ByVal Value As Double)
            items("Size") = Value
        End Set
    End Property

    ''' <summary>
    ''' When the key holds Nothing, the getter returns a new empty list that is not stored back into
    ''' items.
    ''' </summary>
    Public Property ItemsNotCopied() As ArrayList
        Get
            If Not items("ItemsNotCopied") Is Nothing Then
                Return items("ItemsNotCopied")
            End If
            Return New ArrayList
        End Get
        Set(ByVal Value As ArrayList)
            items("ItemsNotCopied") = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts the entries in Files, that is, distinct full names passed to AddFile and not yet
    ''' removed.
    ''' </summary>
    Public ReadOnly Property NumberOfFilesCopied() As Integer
        Get
            Return Files.Count
        End Get
    End Property


    Public Property IsSyncReflection() As Boolean
        Get
            Return items("IsSyncReflection")
        End Get
        Set(ByVal Value As Boolean)
            items("IsSyncReflection") = Value
        End Set
    End Property

    ''' <summary>
    ''' Keys are drive roots ending in a separator, and values are the Integer drive types
    ''' GetDriveType returns.
    ''' </summary>
    Public Property Drives() As Collections.Hashtable
        Get
            Return items("Drives")
        End Get
        Set(ByVal Value As Collections.Hashtable)
            items("Drives") = Value
        End Set
    End Property

    ''' <summary>
    ''' Records the logical drive and drive type in Drives for each first path segment used by a
    ''' source directory. GetAllDrives yields segments such as "D:", and a separator is appended to
    ''' form "D:\". That root is compared with each root from Environment.GetLogicalDrives, skipping
    ''' any that starts with "A:". The first root it starts with adds an entry with its WMI type,
    ''' and a key already present is left unchanged.
    ''' </summary>
    Public Sub SetAllDrivesUsedInReflection()

        Try

            'get the drives installed on the host's machine
            Dim allDrivesDirs As ArrayList = GetAllDrives()
            Dim drive As String

            'for each host machine drive
            'if the reflection 
            'does not contain a record of tha drive
            'add the drive
            For Each drive In allDrivesDirs
                ' The roots are fetched again on each outer pass, so a drive attached while the
                ' loop runs can still be matched on a later pass.
                Dim envirDrives() As String = Environment.GetLogicalDrives()
                For Each logDrive As String In envirDrives

                    'A is a floppy and does not exist as far as disn't know so discard it
                    If Not logDrive.StartsWith("A:") Then
                        ' Appending changes the loop variable itself, so on later roots of the
                        ' same pass it already ends with a separator and is not extended twice.
                        If drive.EndsWith("\") Then
                        Else
                            drive += "\"
                        End If

                        ' Example: "D:" becomes "D:\", which starts with the root "D:\" but not
                        ' with "C:\", so only the D root adds an entry. A first segment of ""
                        ' becomes "\", which starts with no drive-letter root.
                        If drive.StartsWith(logDrive) AndAlso Not Me.Drives.ContainsKey(drive) Then
                            Me.Drives.Add(drive, GetDriveType(logDrive))
                            ' Leaves the inner loop after adding an entry; when the key already
                            ' exists, the condition is False and the loop runs on without adding
                            ' anything.
                            Exit For
                        End If
                    End If

                Next


            Next

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Asks WMI for the Win32_LogicalDisk whose DeviceID is the drive without its trailing
    ''' backslash, so "D:\" is looked up as "D:", and returns its DriveType property as an Integer.
    ''' If anything in the lookup throws, the error is reported and the function ends without a
    ''' Return, so it yields 0.
    ''' </summary>
    Private Function GetDriveType(ByVal drive As String) As Integer

        Try

            If drive.EndsWith("\") Then drive = drive.TrimEnd(CChar("\"))

            ' For "D:" the object path becomes win32_logicaldisk.deviceid="D:", with the doubled
            ' quotes producing the quotes around the key value.
            Dim wmiPath As String = "win32_logicaldisk.deviceid=""" + drive + """"

            Dim disk As System.Management.ManagementObject = New System.Management.ManagementObject(wmiPath)

            ' Reading the property gives an Object, which passes through ToString before CInt.
            Return CInt(disk("DriveType").ToString)

            'COMMENTS
            '0:	Unknown
            '1:	No Root Directory
            '2:	Removable Disk
            '3:	Local Disk
            '4:	Network Drive
            '5:	Compact Disc
            '6:	RAM Disk


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Runs a WQL query for every Win32_LogicalDisk except the one whose Name is "A:" and returns
    ''' the resulting collection; on an exception, it reports the error and returns Nothing as the
    ''' function default.
    ''' </summary>
    Private Function GetLogicalDrives() As System.Management.ManagementObjectCollection


        Try

            Dim s As String = "SELECT * FROM Win32_LogicalDisk WHERE Name != 'A:'"
            Dim query As New System.Management.ManagementObjectSearcher(s)

            Return query.Get

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Function

    ''' <summary>
    ''' Lists each distinct first segment of the source directory paths, in the order the
    ''' Directories Hashtable enumerates its values, which is not insertion order. Callers treat
    ''' these strings as drive prefixes: SetAllDrivesUsedInReflection maps them to roots, and
    ''' RestoreFullReflectionToAnotherLocation groups entries by them. Any exception is reported and
    ''' turned into an empty list.
    ''' </summary>
    Public Function GetAllDrives() As ArrayList


        Try

            Dim allDrives As New ArrayList

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values

                ' The first segment is the drive part without a separator: "D:\Data" gives "D:",
                ' and "/tmp/src", on the root drive, gives "".
                ' The duplicate check below compares exactly, so "d:" and "D:" are both kept.
                Dim drivePathSplit() As String = dir.srcDirPath.Split(Path.DirectorySeparatorChar)

                If drivePathSplit.Length > 0 Then
                    Dim drivePath As String = drivePathSplit(0)

                    'make sure the drive is not already in the array
                    Dim driveExistInArr As Boolean = False
                    Dim driveInArr As String
                    For Each driveInArr In allDrives
                        If driveInArr = drivePath Then
                            driveExistInArr = True
                            Exit For
                        End If
                    Next

                    If Not driveExistInArr Then
                        allDrives.Add(drivePath)
                    End If

                End If


            Next

            Return allDrives

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return New ArrayList
        End Try


    End Function

    ''' <summary>
    ''' Returns the entries whose source path starts with startsWithPath, ordered from fewest path
    ''' segments to most. With startsWithPath "D:\DIRBROWSER" and the entries listed below, pass one
    ''' adds Bin and Components (3 segments each), pass two adds Data and Test (4 each), and pass
    ''' three adds Backup (5). Entry 0, "D:\", does not start with the prefix and is left out. The
    ''' prefix test is a plain case-sensitive StartsWith, so "D:\Data" also takes "D:\Data2". On an
    ''' exception, it reports and returns an empty list.
    ''' </summary>
    Public Function GetAllDirectoriesThatStartsWith(ByVal startsWithPath As String) As ArrayList

        '0)DIRBROWSER------------------  D:\
        '1)DIRBROWSER1 ----------------  D:\DIRBROWSER\Bin
        '2)DIRBROWSER2 ----------------  D:\DIRBROWSER\Components 
        '3)DIRBROWSER3 ----------------  D:\DIRBROWSER\Components\Data 
        '4)DIRBROWSER4 ----------------  D:\DIRBROWSER\Components\Data\Backup
        '5)DIRBROWSER5 ----------------  D:\DIRBROWSER\Components\Test

        '6)OTHER1----------------------  D:\OTHER

        'if startsWithPath = D:\DIRBROWSER
        'return arraylist: D:\DIRBROWSER\Bin & D:\DIRBROWSER\Components

        Try

            Dim foundDirs As New ArrayList()

            ' Each pass of this loop gathers one depth level. The first inner loop finds the
            ' smallest segment count among matching directories that are not yet excluded, and the
            ' second adds every such directory with exactly that count. The loop runs
            ' Directories.Count times, so matches come out shallowest first. Once all are
            ' gathered, shallowestDepth stays at Integer.MaxValue and later passes add nothing.
            For i As Integer = 0 To Directories.Count - 1

                Dim shallowestDepth As Integer = Integer.MaxValue

                'get all directories that start with startsWithPath 
                '------------------------------------------------
                Dim dir As MirrorDirInfo
                For Each dir In Directories.Values

                    If dir.srcDirPath.StartsWith(startsWithPath) Then

                        Dim parentExist As Boolean = False
                        Dim parent As MirrorDirInfo
                        For Each parent In foundDirs

                            ' A candidate is excluded when it is an entry already chosen or a
                            ' folder above one; a sibling such as "D:\Data" beside "D:\Data2" is
                            ' not. A deeper directory under a chosen one passes this test and is
                            ' added on a later pass.
                            If IsSameOrBelow(parent.srcDirPath, dir.srcDirPath) Then
                                parentExist = True
                            End If

                        Next

                        If Not parentExist Then
                            ' Depth is the number of parts after splitting on the separator:
                            ' "D:\A\B" gives 3, and a trailing separator adds an empty part, so
                            ' "D:\A\B\" gives 4.
                            Dim depth As Integer = dir.srcDirPath.Split(Path.DirectorySeparatorChar).Length

                            If depth <= shallowestDepth Then
                                shallowestDepth = depth
                            End If
                        End If

                    End If
                Next

                'get directories that contains only the shallowest path
                '--------------------------------------------------------
                Dim dir2 As MirrorDirInfo
                For Each dir2 In Directories.Values

                    If dir2.srcDirPath.StartsWith(startsWithPath) Then

                        Dim parentExist As Boolean = False
                        Dim parent As MirrorDirInfo
                        For Each parent In foundDirs

                            If IsSameOrBelow(parent.srcDirPath, dir2.srcDirPath) Then
                                parentExist = True
                            End If

                        Next


                        If Not parentExist Then
                            Dim depth As Integer = dir2.srcDirPath.Split(Path.DirectorySeparatorChar).Length

                            If depth = shallowestDepth Then
                                ' All candidates tied at the shallowest depth are added in the
                                ' same pass, in Hashtable enumeration order.
                                foundDirs.Add(dir2)
                            End If
                        End If

                    End If
                Next

            Next


            Return foundDirs

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return New ArrayList
        End Try


    End Function

    ''' <summary>
    ''' True when itemPath is folderPath itself or lies below it. With a separator on the end of
    ''' both, "D:\Data2" is not below "D:\Data".
    ''' </summary>
    Public Shared Function IsSameOrBelow(ByVal itemPath As String, ByVal folderPath As String) As Boolean
        ' Both arguments end with exactly one separator before the StartsWith test, so "D:\Data"
        ' and "D:\Data\" compare equal. The test is case-sensitive, so "d:\data" is not below
        ' "D:\Data". The first argument is the possible descendant.
        Return (itemPath.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar).StartsWith(folderPath.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' Returns the names of folders directly under parentPath that lead to at least one source
    ''' directory, each name listed once. Both paths get a trailing separator before the
    ''' case-sensitive prefix test, so "D:\Dev" does not match "D:\Devices\X". With parentPath
    ''' "D:\Dev", the entries "D:\Dev\DIRBROWSER" and "D:\Dev\OTHER\Download" yield "DIRBROWSER" and
    ''' "OTHER", and an entry equal to "D:\Dev" adds nothing. On an exception, it reports and
    ''' returns Nothing.
    ''' </summary>
    Public Function GetAllSubDirectoriesOf(ByVal parentPath As String) As ArrayList

        'if params(driveName: parentPath D:\Dev)
        '--------------------------------------------------------
        '0)DIRBROWSER------------------  D:\Dev\DIRBROWSER
        '1)DIRBROWSER1 ----------------  D:\DIRBROWSER\Bin
        '2)DIRBROWSER2 ----------------  D:\DIRBROWSER\Components
        '3)DIRBROWSER3 ----------------  D:\DIRBROWSER\Components\Data
        '4)DIRBROWSER4 ----------------  D:\DIRBROWSER\Components\Data\Backup

        '5)OTHER1----------------------  D:\Dev\OTHER\Download

        'function returns arraylist: OTHER

        Try

            If Not parentPath.EndsWith(Path.DirectorySeparatorChar) Then parentPath += Path.DirectorySeparatorChar

            Dim subDirNames As New ArrayList

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values

                Dim dirPath As String = dir.srcDirPath
                If Not dirPath.EndsWith(Path.DirectorySeparatorChar) Then dirPath += Path.DirectorySeparatorChar

                If dirPath.StartsWith(parentPath) Then

                    ' "D:\Dev\" splits into three parts, the last one empty, so index 2 of
                    ' dirPath's parts is the segment right after parentPath; for
                    ' "D:\Dev\OTHER\Download\" that is "OTHER".
                    Dim parentPathSplit() As String = parentPath.Split(Path.DirectorySeparatorChar)
                    Dim dirPathSplit() As String = dirPath.Split(Path.DirectorySeparatorChar)

                    ' Equal part counts mean dirPath is parentPath itself, which has no subfolder
                    ' name to add.
                    If dirPathSplit.Length > parentPathSplit.Length Then
                        If Not subDirNames.Contains(dirPathSplit(parentPathSplit.Length - 1)) Then
                            subDirNames.Add(dirPathSplit(parentPathSplit.Length - 1))
                        End If
                    End If

                End If

            Next

            Return subDirNames

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Function

    ''' <summary>
    ''' True when an entry's source path equals dirPath, ignoring case and a trailing separator, so
    ''' "d:\data" matches an entry "D:\Data\". After a caught exception, it returns False, the
    ''' Boolean default.
    ''' </summary>
    Public Function DoesContainSourceDirectory(ByVal dirPath As String) As Boolean

        Try

            If Not dirPath.EndsWith(Path.DirectorySeparatorChar) Then dirPath += Path.DirectorySeparatorChar

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values

                Dim currSrcDirPath As String = dir.srcDirPath
                If Not currSrcDirPath.EndsWith(Path.DirectorySeparatorChar) Then currSrcDirPath += Path.DirectorySeparatorChar
                If currSrcDirPath.ToLower = dirPath.ToLower Then Return True

            Next

            Return False

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' True when some source directory is dirPath or lies below it, compared without regard to
    ''' case. The separator appended to both sides keeps "D:\My" from matching "D:\MyFolder", while
    ''' "D:\MyFolder" matches "D:\MyFolder\Sub".
    ''' </summary>
    Public Function DoesContainParentOfSourceDirectory(ByVal dirPath As String) As Boolean

        'D:\MyFolder\DIRBROWSER\Components\Myblah
        'return true if any orig path contains D:\MyFolder\DIRBROWSER\Components

        Try

            If Not dirPath.EndsWith(Path.DirectorySeparatorChar) Then dirPath += Path.DirectorySeparatorChar

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values

                Dim currSrcDirPath As String = dir.srcDirPath
                If Not currSrcDirPath.EndsWith(Path.DirectorySeparatorChar) Then currSrcDirPath += Path.DirectorySeparatorChar
                If currSrcDirPath.ToLower.StartsWith(dirPath.ToLower) Then Return True

            Next

            Return False

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Uses the same match as DoesContainSourceDirectory but returns the matching MirrorDirInfo, or
    ''' Nothing when none matches or an exception was caught.
    ''' </summary>
    Public Function RetrieveSourceDirectory(ByVal dirPath As String) As MirrorDirInfo

        Try

            If Not dirPath.EndsWith(Path.DirectorySeparatorChar) Then dirPath += Path.DirectorySeparatorChar

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values

                Dim currSrcDirPath As String = dir.srcDirPath
                If Not currSrcDirPath.EndsWith(Path.DirectorySeparatorChar) Then currSrcDirPath += Path.DirectorySeparatorChar
                If currSrcDirPath.ToLower = dirPath.ToLower Then Return dir

            Next

            Return Nothing

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    'param dirPath: the deep path ( D:\data\backup\tmp\tmp )
    Public Function RetrieveParentOfSourceDirectory(ByVal dirPath As String) As MirrorDirInfo

        Try

            If Not dirPath.EndsWith(Path.DirectorySeparatorChar) Then dirPath += Path.DirectorySeparatorChar

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values

                Dim currSrcDirPath As String = dir.srcDirPath
                If Not currSrcDirPath.EndsWith(Path.DirectorySeparatorChar) Then currSrcDirPath += Path.DirectorySeparatorChar
                If dirPath.ToLower.StartsWith(currSrcDirPath.ToLower) Then Return dir

            Next

            Return Nothing

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Collects every entry whose source path is dirPath or lies below it, which is the list form
    ''' of DoesContainParentOfSourceDirectory's test; an empty list means none matched, and Nothing
    ''' comes back only after a caught exception.
    ''' </summary>
    Public Function RetrieveParentOfSourceDirectories(ByVal dirPath As String) As ArrayList

        Try

            Dim parentOfSrcDirs As New ArrayList

            If Not dirPath.EndsWith(Path.DirectorySeparatorChar) Then dirPath += Path.DirectorySeparatorChar

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values

                Dim currSrcDirPath As String = dir.srcDirPath
                If Not currSrcDirPath.EndsWith(Path.DirectorySeparatorChar) Then currSrcDirPath += Path.DirectorySeparatorChar
                If currSrcDirPath.ToLower.StartsWith(dirPath.ToLower) Then parentOfSrcDirs.Add(dir)

            Next

            Return parentOfSrcDirs

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Records a FileInfo once, keyed by its exact FullName, by copying its name, full name, length
    ''' and last write time into a new MirrorFileInfo and adding the length to Size. A null argument
    ''' or a name already present changes nothing, so Size counts each key once. Names that differ
    ''' only in case become separate keys.
    ''' </summary>
    Public Sub AddFile(ByRef file As fileInfo)

        Try

            If Not file Is Nothing Then

                If Not Files.ContainsKey(file.FullName) Then

                    Dim miFile As New MirrorFileInfo
                    miFile.name = file.Name
                    miFile.fullname = file.FullName
                    miFile.size = file.Length
                    miFile.lastWriteTime = file.LastWriteTime

                    Files.Add(file.FullName, miFile)

                    Me.Size += miFile.size

                End If

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Removes a file by exact key, subtracting its stored size before dropping the entry so that
    ''' Size stays the sum over Files; an unknown name is ignored.
    ''' </summary>
    Public Sub RemoveFile(ByVal filename As String)
        Try

            If Files.ContainsKey(filename) Then
                Dim file As MirrorFileInfo = CType(Files(filename), MirrorFileInfo)
                Size -= file.size
                Files.Remove(filename)
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Scans all values instead of indexing by key, which lets the match ignore case: "d:\a.txt"
    ''' finds the entry stored as "D:\A.txt". Returns Nothing when there is no match.
    ''' </summary>
    Public Function RetrieveFileInfo(ByVal filename As String) As MirrorFileInfo

        Try

            Dim file As MirrorFileInfo
            For Each file In Files.Values
                If file.fullname.ToLower = filename.ToLower Then
                    Return file
                End If
            Next

            Return Nothing

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' A wait form that is still visible is closed first, and the new one replaces the reference.
    ''' Show is modeless, and Refresh paints the label immediately because the restore work that
    ''' follows runs inside the same call.
    ''' </summary>
    Private Sub ShowWaitForm(ByVal infoText As String)

        Try

            If Not waitForm Is Nothing AndAlso waitForm.Visible Then HideWaitForm()
            waitForm = New frmWait
            waitForm.lblInfo.Text = infoText
            waitForm.Show()
            waitForm.Refresh()


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing while waitForm is Nothing. The restore methods call this from Finally, so it
    ''' also runs when the prompt was cancelled and no new form was shown.
    ''' </summary>
    Private Sub HideWaitForm()

        Try

            If Not waitForm Is Nothing Then
                ' A modeless form that is closed is also disposed, which is why ShowWaitForm
                ' always builds a new form instead of showing this one again.
                waitForm.Hide()
                waitForm.Close()
            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Adds the path only when an identical, case-sensitive string is not already in the list
    ''' returned by ItemsNotCopied.
    ''' </summary>
    Public Sub AddItemNotCopied(ByVal itemPath As String)

        Try

            If Not Me.ItemsNotCopied.Contains(itemPath) Then
                Me.ItemsNotCopied.Add(itemPath)
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Gate for every restore, which makes sure the reflection folder is available and then lets
    ''' the user review the restore options. Returns OK only when myMirror is set, any unzip that
    ''' was needed succeeded, and the dialog closed with OK. In that case, the dialog's four values
    ''' are written back to myMirror for the copy routines to read.
    ''' </summary>
    Private Function PromptRestoreSettings(Optional ByVal promptPaths As Boolean = True) As DialogResult

        Try

            If Not Me.myMirror Is Nothing Then

                'if reflection is not archived but the original backup
                'location no longer exist then update reflection archive
                If Not Archived AndAlso Not Directory.Exists(BackupLocation) Then Archived = True

                'if archived then ask to unarchive reflection
                Dim continueRestore As Boolean = True
                If Archived Then

                    Dim unarchiveReflectionAnswer As DialogResult = MessageBox.Show("This reflection is currently archived. In order to restore any content from " & _
                                                                                     "the reflection it must be unarchived first." & Chr(13) & Chr(10) & _
                                                                                     "Unarchive the reflection?", _
                                                                                     "Unarchive Reflection", _
                                                                                     MessageBoxButtons.YesNo, _
                                                                                     MessageBoxIcon.Question)
                    ' Declining the unzip, or an unzip that fails, cancels the whole restore
                    ' before the options dialog appears.
                    If unarchiveReflectionAnswer = DialogResult.Yes Then continueRestore = UnZipReflection() Else continueRestore = False


                End If

                If Not continueRestore Then Return DialogResult.Cancel

                ' The dialog starts from myMirror's current values, so closing it without OK
                ' leaves those settings untouched.
                Dim dlgRestore As New frmRestore

                'ALL CURRENT MY MIRROR SETTINGS
                '------------------------------
                dlgRestore.restoreToOriginalLocation = myMirror.RestoreToOriginalLocation
                dlgRestore.restoreUseAbsolutePaths = myMirror.RestoreKeepOriginalPaths
                dlgRestore.restoreOverwriteMethod = myMirror.RestoreOverwriteMethod
                dlgRestore.restoreToAnotherLocationPath = Me.myMirror.RestoreToAnotherLocationPath

                ' RestoreDrive passes False here; the other callers leave promptPaths as
                ' frmRestore itself sets it.
                If Not promptPaths Then dlgRestore.promptPaths = False

                Dim restoreResult As DialogResult = dlgRestore.ShowDialog()

                If restoreResult = DialogResult.OK Then

                    ' These values are written back only on OK, and the caller reads them right
                    ' after this returns.
                    myMirror.RestoreToOriginalLocation = dlgRestore.restoreToOriginalLocation
                    myMirror.RestoreKeepOriginalPaths = dlgRestore.restoreUseAbsolutePaths
                    myMirror.RestoreOverwriteMethod = dlgRestore.restoreOverwriteMethod
                    myMirror.RestoreToAnotherLocationPath = dlgRestore.restoreToAnotherLocationPath

                    Return DialogResult.OK

                End If

            End If

            Return DialogResult.Cancel

        Catch ex As PathTooLongException
            ' Path, IO and access exceptions end the prompt as a cancel with no report; any other
            ' exception is reported and then also returns Cancel.
            Return DialogResult.Cancel

        Catch ex As IOException
            Return DialogResult.Cancel

        Catch ex As UnauthorizedAccessException
            Return DialogResult.Cancel

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return DialogResult.Cancel
        End Try


    End Function

#Region " NEW RESTORE FUNCTIONS ------------------------------------------------ "

    ''' <summary>
    ''' Restores every directory entry, choosing between the in-place copy and a copy under
    ''' RestoreToAnotherLocationPath by myMirror.RestoreToOriginalLocation. That flag is read after
    ''' the prompt, so it holds the value the user just confirmed.
    ''' </summary>
    Public Sub RestoreFull()

        Try

            'update reflection archive and mirror status
            If Not Me.myMirror Is Nothing AndAlso PromptRestoreSettings() = DialogResult.OK Then

                ShowWaitForm("Restoring selected contents from the reflection...")
                If Me.myMirror.RestoreToOriginalLocation Then
                    RestoreFullReflectionToOriginalLocation()
                Else
                    RestoreFullReflectionToAnotherLocation()
                End If

            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            HideWaitForm()
        End Try

    End Sub

    ''' <summary>
    ''' Restores every entry whose source path starts with drive. For another location, it passes an
    ''' empty rootPath, so each folder goes under a drive-letter subfolder whatever the keep-paths
    ''' setting: "D:\Data" becomes "&lt;dest&gt;\D\Data\".
    ''' </summary>
    Public Sub RestoreDrive(ByVal drive As String)

        Try

            If Not Me.myMirror Is Nothing AndAlso PromptRestoreSettings(False) = DialogResult.OK Then

                ShowWaitForm("Restoring selected contents from the reflection...")
                If Me.myMirror.RestoreToOriginalLocation Then

                    Dim dir As MirrorDirInfo
                    For Each dir In Directories.Values
                        ' StartsWith is case-sensitive and does not stop at a separator, so the
                        ' prefix "D:" matches any path that begins with those two characters.
                        If dir.srcDirPath.StartsWith(drive) Then
                            RestoreDirectoryAndContentsToOriginalLocation(dir)
                        End If
                    Next

                Else

                    If Me.myMirror Is Nothing Then Exit Sub

                    Dim dir As MirrorDirInfo
                    For Each dir In Directories.Values
                        If dir.srcDirPath.StartsWith(drive) Then
                            RestoreDirectoryAndContentsToLocation(dir, "", Me.myMirror.RestoreToAnotherLocationPath)
                        End If
                    Next

                End If

            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            HideWaitForm()
        End Try

    End Sub

    ''' <summary>
    ''' Restores restoreDir and every entry at or below its source path. For another location,
    ''' rootPath is the parent of restoreDir's source folder, so when original paths are not kept,
    ''' the target keeps the path from restoreDir's own folder name downward. A drive root has no
    ''' parent, and this branch then copies nothing.
    ''' </summary>
    Public Sub RestoreDirectory(ByRef restoreDir As MirrorDirInfo)

        Try

            If Not Me.myMirror Is Nothing AndAlso PromptRestoreSettings() = DialogResult.OK Then

                ShowWaitForm("Restoring selected contents from the reflection...")
                If Me.myMirror.RestoreToOriginalLocation Then

                    Dim dir As MirrorDirInfo
                    For Each dir In Directories.Values
                        ' The folder and the entries below it; "D:\Data2" is not under "D:\Data".
                        If IsSameOrBelow(dir.srcDirPath, restoreDir.srcDirPath) Then
                            RestoreDirectoryAndContentsToOriginalLocation(dir)
                        End If
                    Next

                Else

                    If Me.myMirror Is Nothing Then Exit Sub

                    Dim dirInfo As New DirectoryInfo(restoreDir.srcDirPath)
                    If Not dirInfo.Parent Is Nothing Then
                        Dim parentPath As String = dirInfo.Parent.FullName

                        Dim dir As MirrorDirInfo
                        For Each dir In Directories.Values
                            If IsSameOrBelow(dir.srcDirPath, restoreDir.srcDirPath) Then
                                RestoreDirectoryAndContentsToLocation(dir, parentPath, Me.myMirror.RestoreToAnotherLocationPath)
                            End If
                        Next
                    End If

                End If

            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            HideWaitForm()
        End Try

    End Sub


    ''' <summary>
    ''' Works like RestoreDirectory but takes a plain path, which need not be a recorded entry. For
    ''' example, restoreDir "D:\Dev" restores entries such as "D:\Dev\A" and "D:\Dev\B\C", and the
    ''' parent "D:\" becomes the rootPath for another location.
    ''' </summary>
    Public Sub RestoreFromIntermediateDirectory(ByVal restoreDir As String)

        Try

            If Not Me.myMirror Is Nothing AndAlso PromptRestoreSettings() = DialogResult.OK Then

                ShowWaitForm("Restoring selected contents from the reflection...")
                If Me.myMirror.RestoreToOriginalLocation Then

                    Dim dir As MirrorDirInfo
                    For Each dir In Directories.Values
                        If IsSameOrBelow(dir.srcDirPath, restoreDir) Then
                            RestoreDirectoryAndContentsToOriginalLocation(dir)
                        End If
                    Next

                Else

                    If Me.myMirror Is Nothing Then Exit Sub

                    Dim dirInfo As New DirectoryInfo(restoreDir)
                    If Not dirInfo.Parent Is Nothing Then
                        Dim parentPath As String = dirInfo.Parent.FullName

                        Dim dir As MirrorDirInfo
                        For Each dir In Directories.Values
                            If IsSameOrBelow(dir.srcDirPath, restoreDir) Then
                                RestoreDirectoryAndContentsToLocation(dir, parentPath, Me.myMirror.RestoreToAnotherLocationPath)
                            End If
                        Next

                    End If

                End If

            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            HideWaitForm()
        End Try

    End Sub

    ''' <summary>
    ''' Restores one file that was chosen inside the reflection: it finds the entry owning the
    ''' file's folder and copies only that file, either to the entry's source path or below
    ''' RestoreToAnotherLocationPath.
    ''' </summary>
    Public Sub RestoreFile(ByRef restoreFile As FileInfo)

        Try

            If Not restoreFile Is Nothing Then

                If Not Me.myMirror Is Nothing AndAlso PromptRestoreSettings() = DialogResult.OK Then

                    ShowWaitForm("Restoring selected contents from the reflection...")
                    If Me.myMirror.RestoreToOriginalLocation Then

                        'since we need to find what is the absolute parent if the file we find dir's with a source dir 
                        'path that matches the files DirectoryName property
                        Dim dir As MirrorDirInfo
                        ' restoreFile lies inside the reflection, so it is matched against each
                        ' entry's reflection-side folder dir.info, not against srcDirPath. Both
                        ' sides get a trailing separator and are then compared case-sensitively,
                        ' and only the first matching entry is used.
                        For Each dir In Directories.Values
                            Dim dirFullName As String = dir.info.FullName
                            Dim fileDirName As String = restoreFile.DirectoryName
                            If Not dirFullName.EndsWith(Path.DirectorySeparatorChar) Then dirFullName += Path.DirectorySeparatorChar
                            If Not fileDirName.EndsWith(Path.DirectorySeparatorChar) Then fileDirName += Path.DirectorySeparatorChar


                            If dirFullName = fileDirName Then
                                RestoreDirectoryAndFileToOriginalLocation(dir, restoreFile)
                                Exit For
                            End If

                        Next

                    ElseIf Not Me.myMirror Is Nothing Then

                        ' The rootPath passed on is the parent of the file's reflection-side
                        ' folder; RestoreDirectoryAndFileToLocation removes it from
                        ' dir.info.FullName, so the file lands in a target folder named after its
                        ' reflection folder.
                        Dim dirInfo As New DirectoryInfo(restoreFile.DirectoryName)
                        If Not dirInfo.Parent Is Nothing Then

                            Dim parentPath As String = dirInfo.Parent.FullName

                            Dim dir As MirrorDirInfo
                            For Each dir In Directories.Values
                                Dim dirFullName As String = dir.info.FullName
                                Dim fileDirName As String = restoreFile.DirectoryName
                                If Not dirFullName.EndsWith(Path.DirectorySeparatorChar) Then dirFullName += Path.DirectorySeparatorChar
                                If Not fileDirName.EndsWith(Path.DirectorySeparatorChar) Then fileDirName += Path.DirectorySeparatorChar

                                If dirFullName = fileDirName Then
                                    RestoreDirectoryAndFileToLocation(dir, parentPath, Me.myMirror.RestoreToAnotherLocationPath, restoreFile)
                                    Exit For
                                End If
                            Next

                        End If

                    End If

                End If

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            HideWaitForm()
        End Try

    End Sub


    ''' <summary>
    ''' Copies each entry's files back to its own srcDirPath; subfolders are restored only when they
    ''' are entries of their own, since this loop does not recurse.
    ''' </summary>
    Private Sub RestoreFullReflectionToOriginalLocation()

        Try

            Dim dir As MirrorDirInfo
            For Each dir In Directories.Values
                RestoreDirectoryAndContentsToOriginalLocation(dir)
            Next


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Builds one of two layouts under RestoreToAnotherLocationPath. With RestoreKeepOriginalPaths
    ''' on, each entry goes under a drive-letter folder. Otherwise, entries are grouped by the
    ''' prefixes from GetAllDrives and sent to the recursive copy with a rootPath that removes the
    ''' drive part, so "D:\Data" lands in "&lt;dest&gt;\Data".
    ''' </summary>
    Private Sub RestoreFullReflectionToAnotherLocation()

        Try

            If Not Me.myMirror Is Nothing Then

                ' When original paths are kept, the Else branch restores every entry directly with
                ' an empty rootPath, which is the drive-letter layout; the grouping below applies
                ' only when they are not kept.
                If Not Me.myMirror.RestoreKeepOriginalPaths Then

                    Dim allDrives As ArrayList = GetAllDrives()
                    Dim driveStr As String

                    Dim driveSegmentCount As Integer
                    Dim dirSegmentCount As Integer

                    Dim newSrcDirPath As String
                    For Each driveStr In allDrives

                        ' The list holds every entry under this prefix, shallowest first, as
                        ' GetAllDirectoriesThatStartsWith gathers them.
                        Dim drivedirs As ArrayList = GetAllDirectoriesThatStartsWith(driveStr)

                        If Not drivedirs Is Nothing Then

                            Dim dir As MirrorDirInfo
                            For Each dir In drivedirs

                                ' Example: the prefix "D:" has 1 segment and "D:\Data" has 2, so
                                ' the colon split below gives "\Data", which is then trimmed to
                                ' "Data".
                                driveSegmentCount = driveStr.Split(Path.DirectorySeparatorChar).Length
                                dirSegmentCount = dir.srcDirPath.Split(Path.DirectorySeparatorChar).Length

                                newSrcDirPath = dir.srcDirPath

                                If dirSegmentCount > driveSegmentCount Then

                                    ' Splitting at the colon keeps the part after the drive
                                    ' letter; a path without a colon leaves newSrcDirPath as the
                                    ' whole source path.
                                    Dim driveSplit() As String = dir.srcDirPath.Split(CChar(":"))
                                    If Not driveSplit Is Nothing Then
                                        If driveSplit.Length > 1 Then newSrcDirPath = driveSplit(1)
                                    End If

                                Else
                                    ' Used only when the entry has no more segments than the drive
                                    ' prefix; the name of the reflection-side folder is used
                                    ' instead.
                                    newSrcDirPath = dir.info.Name
                                End If

                                ' TrimStart removes every leading backslash, so "\Data" and
                                ' "\\Data" both become "Data".
                                If newSrcDirPath.StartsWith("\") Then newSrcDirPath = newSrcDirPath.TrimStart(CChar("\"))

                                Dim dirKey As String = dir.srcDirPath
                                ' Removing the trimmed path leaves the drive part: "D:\Data" minus
                                ' "Data" is "D:\", which becomes the recursive call's rootPath and
                                ' is removed from the source path again there.
                                If Not newSrcDirPath = "" Then dirKey = dir.srcDirPath.Replace(newSrcDirPath, "")

                                ' Folders listed in dir.subDirectories are restored through the
                                ' recursion, each under this entry's target folder.
                                RestoreDirectoryAndContentsToLocationRecursive(dir, dirKey, Me.myMirror.RestoreToAnotherLocationPath)

                            Next

                        End If

                    Next

                Else

                    If Me.myMirror Is Nothing Then Exit Sub

                    Dim dir As MirrorDirInfo
                    For Each dir In Directories.Values
                        RestoreDirectoryAndContentsToLocation(dir, "", Me.myMirror.RestoreToAnotherLocationPath)
                    Next

                End If

            End If


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Copies the files of one entry from its reflection folder back into srcDirPath, creating that
    ''' folder when needed. Nothing happens when the reflection folder no longer exists. Errors at
    ''' folder level end this entry without a report. Per-file IO and access errors are reported and
    ''' the next file is tried, while a path that is too long is skipped silently.
    ''' </summary>
    Private Sub RestoreDirectoryAndContentsToOriginalLocation(ByRef dir As MirrorDirInfo)

        Try

            If Not dir Is Nothing Then

                Try

                    Dim dirExists As Boolean = Directory.Exists(dir.info.FullName)

                    If dirExists Then

                        Try

                            'if the folder where the files will be copied to
                            'does not exist, create it
                            '-----------------------------------------------
                            If Not Directory.Exists(dir.srcDirPath) Then
                                Directory.CreateDirectory(dir.srcDirPath)
                            End If


                            'copy all files that need copying in archive
                            '-------------------------------------------------
                            Dim afile As fileInfo
                            ' Each value is a FileInfo for a file in the reflection; it is the
                            ' copy source, and only its Name is reused for the target.
                            For Each afile In dir.files.values

                                Try

                                    ' Asks the disk: a FileInfo read back from a .mir under Mono keeps Exists False.
                                    If File.Exists(afile.FullName) Then
                                        If myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.DoNotOverwrite Then

                                            Dim destDirPath As String = dir.srcDirPath
                                            If Not destDirPath.EndsWith("\") Then destDirPath += "\"
                                            ' With overwrite off, an existing target is skipped.
                                            ' The per-file Catch below reports a copy that fails
                                            ' and the loop continues with the rest. Any overwrite
                                            ' method other than these two copies nothing.
                                            If Not File.Exists(destDirPath + afile.Name) Then afile.CopyTo(destDirPath + afile.Name, False)

                                        ElseIf myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.Overwrite Then

                                            Dim destDirPath As String = dir.srcDirPath
                                            If Not destDirPath.EndsWith("\") Then destDirPath += "\"
                                            ' Overwrite replaces an existing target without
                                            ' comparing dates or sizes.
                                            afile.CopyTo(destDirPath + afile.Name, True)

                                        End If
                                    End If

                                Catch ex As PathTooLongException

                                Catch ex As IOException
                                    gofer.HandleError(ex.ToString)

                                Catch ex As UnauthorizedAccessException
                                    gofer.HandleError(ex.ToString)

                                End Try

                            Next


                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try

                    End If

                Catch ex As PathTooLongException

                Catch ex As IOException

                Catch ex As UnauthorizedAccessException

                End Try

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Copies one entry's files into a folder under destLocationPath without descending into
    ''' subfolders. The target folder comes from the source path, either relative to rootPath or
    ''' with the drive letter turned into a folder, as worked out below. Overwrite rules and error
    ''' handling match RestoreDirectoryAndContentsToOriginalLocation.
    ''' </summary>
    Private Sub RestoreDirectoryAndContentsToLocation(ByRef dir As MirrorDirInfo, _
                                                      ByVal rootPath As String, _
                                                      ByVal destLocationPath As String)

        Try

            If Not myMirror Is Nothing AndAlso Not dir Is Nothing Then

                ' A trailing backslash on destLocationPath lets the relative or drive-letter path
                ' be appended directly.
                If Not destLocationPath.EndsWith("\") Then destLocationPath += "\"

                Try

                    ' The reflection-side folder must still exist, for instance not deleted by an
                    ' archive that was never unzipped; otherwise the entry is skipped without a
                    ' report.
                    Dim dirExists As Boolean = Directory.Exists(dir.info.FullName)

                    If dirExists Then


                        Try

                            'get full path of destination location
                            '-------------------------------------
                            Dim fullDestLocationPath As String = ""
                            ' The relative layout applies only when original paths are not kept
                            ' and a rootPath is given; only the leading rootPath is cut, so a
                            ' rootPath "/" leaves the other separators. With rootPath "D:\" and
                            ' source "D:\Data\Sub", the target is "<dest>\Data\Sub\".
                            If Not myMirror.RestoreKeepOriginalPaths And Not rootPath = "" Then

                                fullDestLocationPath = destLocationPath + dir.srcDirPath.Substring(rootPath.Length)

                            Else

                                ' Otherwise the drive letter becomes a folder: "D:\Data" splits
                                ' into "D" and "\Data", giving "<dest>\D\Data\". A source path
                                ' without a colon is on the root drive and keeps its whole path:
                                ' "/tmp/src" gives "<dest>/tmp/src/".
                                Dim srcPathSplit() As String = dir.srcDirPath.Split(CChar(":"))
                                Dim driveName As String = If(srcPathSplit.Length > 1, srcPathSplit(0), "")
                                Dim drivePath As String = srcPathSplit(srcPathSplit.Length - 1)

                                fullDestLocationPath = destLocationPath + driveName + drivePath


                            End If

                            ' The trailing separator lets each file name be appended directly when
                            ' building CopyTo targets.
                            If Not fullDestLocationPath.EndsWith("\") Then fullDestLocationPath += "\"

                            'if the folder where the file will be copied to
                            'does not exist, create it
                            '-----------------------------------------------
                            If Not Directory.Exists(fullDestLocationPath) Then
                                ' CreateDirectory also creates any missing parent folders along
                                ' the target path.
                                Directory.CreateDirectory(fullDestLocationPath)
                            End If


                            'copy all files that need copying in archive
                            '-------------------------------------------------
                            Dim afile As fileInfo
                            For Each afile In dir.files.values

                                Try

                                    If File.Exists(afile.FullName) Then
                                        If myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.DoNotOverwrite Then

                                            If Not File.Exists(fullDestLocationPath + afile.Name) Then afile.CopyTo(fullDestLocationPath + afile.Name, False)

                                        ElseIf myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.Overwrite Then

                                            afile.CopyTo(fullDestLocationPath + afile.Name, True)

                                        End If
                                    End If

                                Catch ex As PathTooLongException

                                Catch ex As IOException
                                    gofer.HandleError(ex.ToString)

                                Catch ex As UnauthorizedAccessException
                                    gofer.HandleError(ex.ToString)

                                End Try

                            Next


                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try
                    End If


                Catch ex As PathTooLongException

                Catch ex As IOException

                Catch ex As UnauthorizedAccessException

                End Try
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Works like RestoreDirectoryAndContentsToLocation but removes rootPath with Replace, then
    ''' recurses into each folder in dir.subDirectories. Each child gets this entry's srcDirPath as
    ''' rootPath and this entry's target folder as destination, so it keeps only its path below the
    ''' parent. A child is looked up in Directories by FullName, and a missing key yields Nothing,
    ''' which the null check at the top of the call turns into no work.
    ''' </summary>
    Private Sub RestoreDirectoryAndContentsToLocationRecursive(ByRef dir As MirrorDirInfo, _
                                                               ByVal rootPath As String, _
                                                               ByVal destLocationPath As String)

        Try

            If Not Me.myMirror Is Nothing AndAlso Not dir Is Nothing Then

                If Not destLocationPath.EndsWith("\") Then destLocationPath += "\"

                Try

                    Dim dirExists As Boolean = Directory.Exists(dir.info.FullName)

                    If dirExists Then
                        Try

                            'get full path of destination location
                            '-------------------------------------
                            Dim fullDestLocationPath As String = ""
                            If Not myMirror.RestoreKeepOriginalPaths And Not rootPath = "" Then

                                ' Example: rootPath "D:\" and srcDirPath "D:\Data" leave "Data",
                                ' giving "<dest>\Data\".
                                fullDestLocationPath = destLocationPath + dir.srcDirPath.Replace(rootPath, "")

                            Else

                                Dim srcPathSplit() As String = dir.srcDirPath.Split(CChar(":"))
                                Dim driveName As String = If(srcPathSplit.Length > 1, srcPathSplit(0), "")
                                Dim drivePath As String = srcPathSplit(srcPathSplit.Length - 1)

                                fullDestLocationPath = destLocationPath + driveName + drivePath

                            End If

                            If Not fullDestLocationPath.EndsWith("\") Then fullDestLocationPath += "\"

                            'if the folder where the file will be copied to
                            'does not exist, create it
                            '-----------------------------------------------
                            If Not Directory.Exists(fullDestLocationPath) Then
                                Directory.CreateDirectory(fullDestLocationPath)
                            End If


                            'copy all files that need copying in archive
                            '-------------------------------------------------


                            Dim afile As fileInfo
                            For Each afile In dir.files.values

                                Try

                                    If File.Exists(afile.FullName) Then
                                        If myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.DoNotOverwrite Then

                                            If Not File.Exists(fullDestLocationPath + afile.Name) Then afile.CopyTo(fullDestLocationPath + afile.Name, False)

                                        ElseIf myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.Overwrite Then

                                            afile.CopyTo(fullDestLocationPath + afile.Name, True)

                                        End If
                                    End If

                                Catch ex As PathTooLongException

                                Catch ex As IOException
                                    gofer.HandleError(ex.ToString)

                                Catch ex As UnauthorizedAccessException
                                    gofer.HandleError(ex.ToString)

                                End Try

                            Next


                            'copy all the files in all subdirectories as defined in copy 
                            'list to the destination location
                            '---------------------------------------------------------------
                            Dim subDir As DirectoryInfo
                            For Each subDir In dir.subDirectories

                                Dim subDirKey As String = subDir.FullName
                                Dim subMirrorDir As MirrorDirInfo = CType(Directories(subDirKey), MirrorDirInfo)

                                RestoreDirectoryAndContentsToLocationRecursive(subMirrorDir, dir.srcDirPath, fullDestLocationPath)

                            Next


                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try

                    End If

                Catch ex As PathTooLongException

                Catch ex As IOException

                Catch ex As UnauthorizedAccessException

                End Try

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Copies one entry's files to destLocationPath plus the source path with rootPath removed and
    ''' leading backslashes trimmed: rootPath "D:\Dev" and source "D:\Dev\Proj\Bin" give
    ''' "&lt;dest&gt;\Proj\Bin\". Unlike the restore routines, it needs no myMirror, always
    ''' overwrites, and drops every per-file error without a report.
    ''' </summary>
    Public Sub CopyDirectoryAndContentsToLocation(ByRef dir As MirrorDirInfo, _
                                                  ByVal rootPath As String, _
                                                  ByVal destLocationPath As String)

        Try

            If Not dir Is Nothing Then

                If Not destLocationPath.EndsWith("\") Then destLocationPath += "\"

                Try

                    Dim dirExists As Boolean = Directory.Exists(dir.info.FullName)

                    If dirExists Then
                        Try

                            'get full path of destination location
                            '-------------------------------------
                            Dim fullDestLocationPath As String = ""
                            Dim srcDirPathCopy As String = dir.srcDirPath.Replace(rootPath, "")
                            If srcDirPathCopy.StartsWith("\") Then srcDirPathCopy = srcDirPathCopy.TrimStart(CChar("\"))
                            fullDestLocationPath = destLocationPath + srcDirPathCopy
                            If Not fullDestLocationPath.EndsWith("\") Then fullDestLocationPath += "\"

                            'if the folder where the file will be copied to
                            'does not exist, create it
                            '-----------------------------------------------
                            If Not Directory.Exists(fullDestLocationPath) Then
                                Directory.CreateDirectory(fullDestLocationPath)
                            End If


                            'copy all files that need copying in archive
                            '-------------------------------------------------


                            Dim afile As fileInfo
                            For Each afile In dir.files.values

                                Try

                                    If File.Exists(afile.FullName) Then
                                        afile.CopyTo(fullDestLocationPath + afile.Name, True)
                                    End If

                                Catch ex As PathTooLongException

                                Catch ex As IOException

                                Catch ex As UnauthorizedAccessException

                                End Try

                            Next


                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try
                    End If


                Catch ex As PathTooLongException

                Catch ex As IOException

                Catch ex As UnauthorizedAccessException

                End Try

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Restores one file of an entry to srcDirPath, creating that folder even if no file then
    ''' matches. The scan stops at the first FullName match, whether or not a copy was made.
    ''' </summary>
    Private Sub RestoreDirectoryAndFileToOriginalLocation(ByRef dir As MirrorDirInfo, ByRef fileToRestore As FileInfo)

        Try

            If Not dir Is Nothing AndAlso Not fileToRestore Is Nothing Then

                Try

                    Dim dirExists As Boolean = Directory.Exists(dir.info.FullName)

                    If dirExists Then

                        Try

                            'if the folder where the files will be copied to
                            'does not exist, create it
                            '-----------------------------------------------
                            If Not Directory.Exists(dir.srcDirPath) Then
                                Directory.CreateDirectory(dir.srcDirPath)
                            End If


                            'copy all files that need copying in archive
                            '-------------------------------------------------
                            Dim afile As fileInfo
                            For Each afile In dir.files.values

                                Try

                                    ' The comparison is exact and case-sensitive, so fileToRestore
                                    ' must spell its path the same way as the FileInfo stored in
                                    ' dir.files.
                                    If afile.FullName = fileToRestore.FullName Then

                                        If File.Exists(afile.FullName) Then

                                            If myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.DoNotOverwrite Then

                                                Dim destDirPath As String = dir.srcDirPath
                                                If Not destDirPath.EndsWith("\") Then destDirPath += "\"
                                                If Not File.Exists(destDirPath + afile.Name) Then afile.CopyTo(destDirPath + afile.Name, False)

                                            ElseIf myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.Overwrite Then

                                                Dim destDirPath As String = dir.srcDirPath
                                                If Not destDirPath.EndsWith("\") Then destDirPath += "\"
                                                afile.CopyTo(destDirPath + afile.Name, True)

                                            End If

                                        End If

                                        Exit For

                                    End If

                                Catch ex As PathTooLongException

                                Catch ex As IOException
                                    gofer.HandleError(ex.ToString)

                                Catch ex As UnauthorizedAccessException
                                    gofer.HandleError(ex.ToString)

                                End Try

                            Next


                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try

                    End If

                Catch ex As PathTooLongException

                Catch ex As IOException

                Catch ex As UnauthorizedAccessException

                End Try

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Single-file counterpart of RestoreDirectoryAndContentsToLocation, except that the relative
    ''' part comes from the reflection-side folder dir.info instead of from srcDirPath.
    ''' </summary>
    Private Sub RestoreDirectoryAndFileToLocation(ByRef dir As MirrorDirInfo, _
                                                  ByVal rootPath As String, _
                                                  ByVal destLocationPath As String, _
                                                  ByRef fileToRestore As FileInfo)

        Try

            If Not myMirror Is Nothing AndAlso Not dir Is Nothing AndAlso Not fileToRestore Is Nothing Then

                If Not destLocationPath.EndsWith("\") Then destLocationPath += "\"

                Try

                    Dim dirExists As Boolean = Directory.Exists(dir.info.FullName)

                    If dirExists Then
                        Try

                            'get full path of destination location
                            '-------------------------------------
                            Dim fullDestLocationPath As String = ""
                            If Not myMirror.RestoreKeepOriginalPaths And Not rootPath = "" Then
                                If Not rootPath.EndsWith(Path.DirectorySeparatorChar) Then rootPath += Path.DirectorySeparatorChar
                                ' Example: rootPath "E:\Backup" becomes "E:\Backup\", and
                                ' dir.info.FullName "E:\Backup\Data" then leaves "Data", so the
                                ' file goes to "<dest>\Data\".
                                fullDestLocationPath = destLocationPath + dir.info.FullName.Replace(rootPath, "")
                            Else

                                Dim srcPathSplit() As String = dir.srcDirPath.Split(CChar(":"))
                                Dim driveName As String = If(srcPathSplit.Length > 1, srcPathSplit(0), "")
                                Dim drivePath As String = srcPathSplit(srcPathSplit.Length - 1)

                                fullDestLocationPath = destLocationPath + driveName + drivePath


                            End If

                            If Not fullDestLocationPath.EndsWith("\") Then fullDestLocationPath += "\"

                            'if the folder where the file will be copied to
                            'does not exist, create it
                            '-----------------------------------------------
                            If Not Directory.Exists(fullDestLocationPath) Then
                                Directory.CreateDirectory(fullDestLocationPath)
                            End If


                            'copy all files that need copying in archive
                            '-------------------------------------------------
                            Dim afile As fileInfo
                            For Each afile In dir.files.values

                                Try

                                    ' Only the file matching fileToRestore exactly is copied; the
                                    ' loop ends after that match.
                                    If afile.FullName = fileToRestore.FullName Then

                                        If File.Exists(afile.FullName) Then

                                            If myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.DoNotOverwrite Then

                                                If Not File.Exists(fullDestLocationPath + afile.Name) Then afile.CopyTo(fullDestLocationPath + afile.Name, False)

                                            ElseIf myMirror.RestoreOverwriteMethod = RestoreFileOverwriteMethod.Overwrite Then

                                                afile.CopyTo(fullDestLocationPath + afile.Name, True)

                                            End If

                                        End If

                                        Exit For

                                    End If

                                Catch ex As PathTooLongException

                                Catch ex As IOException
                                    gofer.HandleError(ex.ToString)

                                Catch ex As UnauthorizedAccessException
                                    gofer.HandleError(ex.ToString)

                                End Try

                            Next

                        Catch ex As PathTooLongException

                        Catch ex As IOException

                        Catch ex As UnauthorizedAccessException

                        End Try
                    End If


                Catch ex As PathTooLongException

                Catch ex As IOException

                Catch ex As UnauthorizedAccessException

                End Try

            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Zips the reflection folder and removes it while showing status text; Finally resets the
    ''' status bar to "Idle" and clears the mirror status, whether or not zipping worked.
    ''' </summary>
    Public Sub ArchiveReflection()

        Try

            Me.UpdateStatusBar("Archiving a reflection. Please wait...")
            Me.UpdateMyMirrorStatus("Archiving a reflection...")

            Me.ZipReflection()


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally

            Me.UpdateStatusBar("Idle")
            Me.UpdateMyMirrorStatus("")

        End Try

    End Sub

    ''' <summary>
    ''' Runs CheckIfArchived for its unzip prompt; the Boolean it returns is not used here, and the
    ''' status texts are reset in Finally.
    ''' </summary>
    Public Sub RetrieveFromArchive()

        Try

            Me.UpdateStatusBar("Retrieving a reflection from its archive. Please wait...")
            Me.UpdateMyMirrorStatus("Retrieving a reflection from its archive...")

            Me.CheckIfArchived()


        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally

            Me.UpdateStatusBar("Idle")
            Me.UpdateMyMirrorStatus("")

        End Try

    End Sub

    ''' <summary>
    ''' Performs the same archive check and unzip prompt as the start of PromptRestoreSettings,
    ''' without the options dialog. Returns True when no unzip is needed or the unzip succeeded, and
    ''' False when the user declines, the unzip fails, or an exception was reported.
    ''' </summary>
    Public Function CheckIfArchived() As Boolean


        Try

            'if reflection is not archived but the original backup
            'location no longer exist then update reflection archive
            If Not Archived AndAlso Not Directory.Exists(BackupLocation) Then Archived = True

            'if archived then ask to unarchive reflection
            Dim continueRestore As Boolean = True
            If Archived Then

                Dim unarchiveReflectionAnswer As DialogResult = MessageBox.Show("This reflection is currently archived. In order to restore any content from " & _
                                                                                 "the reflection it must be unarchived first." & Chr(13) & Chr(10) & _
                                                                                 "Unarchive the reflection?", _
                                                                                 "Unarchive Reflection", _
                                                                                 MessageBoxButtons.YesNo, _
                                                                                 MessageBoxIcon.Question)
                If unarchiveReflectionAnswer = DialogResult.Yes Then continueRestore = UnZipReflection() Else continueRestore = False

            End If

            Return continueRestore

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Function


    ''' <summary>
    ''' Extracts ArchiveFileName into the parent folder of BackupLocation, which is the folder that
    ''' holds the reflection folder ZipReflection zipped. It needs that parent to exist and the
    ''' archive file to be present. Archived is cleared only after Unzip reports success; path, IO
    ''' and access exceptions end the function with its default False and no report.
    ''' </summary>
    Private Function UnZipReflection() As Boolean

        Try

            Dim zip As New MirrorCompress.Zip
            ' unzipStep is attached to the completion event; the outcome used below is the Boolean
            ' that Unzip returns.
            AddHandler zip.unzipFileCompleted, AddressOf unzipStep


            Dim reflectionDirectoryInfo As DirectoryInfo = New DirectoryInfo(BackupLocation)
            If Not reflectionDirectoryInfo.Parent Is Nothing Then

                Dim reflectionParentDirInfo As DirectoryInfo = reflectionDirectoryInfo.Parent
                If reflectionParentDirInfo.Exists Then

                    'check if archived file is there
                    '-------------------------------
                    If Not File.Exists(ArchiveFileName) Then
                        'inform user that archive file is missing and archive cannot be unzipped.

                        If ArchiveFileName = "" Then
                            ' An empty ArchiveFileName means no archive was ever recorded, so the
                            ' warning names the missing content at BackupLocation rather than an
                            ' archive file.
                            MessageBox.Show("The reflection content does not exist at location:" + Chr(13) + Chr(10) + BackupLocation + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
                            "Can not continue with the restoring process." + Chr(13) + Chr(10) + _
                            "Please reconnect or insert the device (Removeable disk or CD) to which this reflection was copied if you wish to restore content from this reflection.", _
                            "Reflection Content Does Not Exist", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
                        Else
                            MessageBox.Show("The archive file does not exist at location:" + Chr(13) + Chr(10) + ArchiveFileName + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
                            "Can not continue with the restoring process." + Chr(13) + Chr(10) + _
                            "Please reconnect or insert the device (Removeable disk or CD) to which this reflection was copied if you wish to restore content from this reflection.", _
                            "Reflection's Archive File Does Not Exist", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
                        End If


                        Return False
                    End If

                    ' Extraction targets the parent, not BackupLocation itself, matching the
                    ' folder the archive was written into by ZipReflection.
                    Dim unzipped As Boolean = zip.Unzip(ArchiveFileName, reflectionParentDirInfo.FullName)
                    If unzipped Then Archived = False
                    Return unzipped

                End If

            End If

            ' Reached when BackupLocation has no parent or that parent folder does not exist.
            Return False


        Catch ex As PathTooLongException

        Catch ex As IOException

        Catch ex As UnauthorizedAccessException

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Zips the reflection folder into "&lt;parent&gt;\&lt;folder name&gt;.zip" at myMirror's
    ''' compression level, then marks the reflection archived and deletes the folder. It does
    ''' nothing unless myMirror is set and both the folder and its parent exist. A Zip call that
    ''' returns False is reported and leaves Archived and ArchiveFileName unchanged.
    ''' </summary>
    Private Sub ZipReflection()

        Try


            If Not Me.myMirror Is Nothing Then

                Dim reflectionDirectory As DirectoryInfo = New DirectoryInfo(BackupLocation)

                If reflectionDirectory.Exists Then
                    If Not reflectionDirectory.Parent Is Nothing Then

                        Dim reflectionParentDirInfo As DirectoryInfo = reflectionDirectory.Parent
                        If Not reflectionParentDirInfo Is Nothing Then
                            If reflectionParentDirInfo.Exists Then


                                Dim zip As New MirrorCompress.Zip
                                AddHandler zip.zipfileCompleted, AddressOf zipStep

                                Dim srcDirToBeZipped As String = reflectionDirectory.FullName

                                'srcDirToBeZipped must not end with "\" 
                                '(or else Zip will set the ZipEntry.FileName = "\filename.ext" for files in directories
                                '(directories will be fine though (ZipEntry.FileName = "\content\session.txt" ... as it should be))
                                If srcDirToBeZipped.EndsWith(Path.DirectorySeparatorChar) Then srcDirToBeZipped = srcDirToBeZipped.TrimEnd(Path.DirectorySeparatorChar)


                                'default archive path and name: <reflectionParendDir>\<reflectionFolderName>.zip
                                Dim zipFilePath As String = reflectionParentDirInfo.FullName + "\" + reflectionDirectory.Name + ".zip"

                                'maybe zip file already exists (if user changed archive settings)
                                'in such case delete old zip file
                                Try
                                    ' A leftover zip at that path is deleted first; if the delete
                                    ' throws, the error is dropped and Zip is still called.
                                    If File.Exists(zipFilePath) Then File.Delete(zipFilePath)
                                Catch ex As Exception

                                End Try

                                ' The Boolean from zip.Zip alone decides whether the reflection is
                                ' marked archived and its folder deleted.
                                Dim zipped As Boolean = zip.Zip(zipFilePath, _
                                                                srcDirToBeZipped, _
                                                                Me.myMirror.ZipCompressionLevel)
                                If zipped Then

                                    ' Both values are set before the folder is deleted, so a
                                    ' delete that fails still leaves the reflection marked
                                    ' archived with its folder in place.
                                    ArchiveFileName = zipFilePath
                                    Archived = True

                                    Try
                                        ' Delete(True) removes the folder together with all files
                                        ' and subfolders under it; path, IO and access errors here
                                        ' are ignored.
                                        If reflectionDirectory.Exists Then reflectionDirectory.Delete(True)
                                    Catch ex As PathTooLongException

                                    Catch ex As IOException

                                    Catch ex As UnauthorizedAccessException

                                    End Try

                                Else
                                    gofer.HandleError("The reflection could not be archived to " + zipFilePath)
                                End If


                            End If
                        End If

                    End If
                End If

            End If

        Catch ex As PathTooLongException

        Catch ex As IOException

        Catch ex As UnauthorizedAccessException

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Attached in ZipReflection to the Zip object's zipfileCompleted event.
    ''' </summary>
    Private Sub zipStep()

        Try

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Attached in UnZipReflection to the Zip object's unzipFileCompleted event.
    ''' </summary>
    Private Sub unzipStep()

        Try

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Forwards the text to myMirror.UpdateMyStatusInfo; the archive methods pass an empty string
    ''' to clear it.
    ''' </summary>
    Private Sub UpdateMyMirrorStatus(ByVal text As String)

        Try

            If Not Me.myMirror Is Nothing Then
                myMirror.UpdateMyStatusInfo(text)
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the main form's info panel text and repaints the status bar at once, so the message is
    ''' visible before the synchronous zip or unzip call runs.
    ''' </summary>
    Private Sub UpdateStatusBar(ByVal text As String)

        Try

            If Not frm Is Nothing Then
                frm.StatusBarPanelInfo.Text = text
                frm.stsbMain.Refresh()
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sends a line containing the reflection's Name through gofer.HandleError, the same channel
    ''' the class uses for real errors.
    ''' </summary>
    Public Sub Test()

        Try

            gofer.HandleError("Testing Reflection Setup: " + Name)

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Sub

End Class
