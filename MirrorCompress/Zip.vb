Imports System.Collections.Generic
Imports System.Collections
Imports System.IO
Imports Gofer
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Checksum


''' <summary>
''' Packs and unpacks zip archives with SharpZipLib. Each file-level step raises an event so callers
''' can track progress.
''' </summary>
Public Class Zip


    Public Event unzipFileCompleted()
    Public Event unzipSelectedFileCompleted()
    Public Event zipfileCompleted()


    Private gofer As New GoferTools()

    ''' <summary>
    ''' Compresses a file or directory with just the directory name
    ''' </summary>
    ''' <param name="srcPath">Path of file or folder to zip</param>
    ''' <param name="destStream">Stream of the zip file being written</param>
    ''' <param name="rootPath">Current path root (used as the new root of the compressed file)</param>
    ''' <param name="strmZipOutputStream">Instance of a zip output stream object</param>
    Private Sub CompressRecursively(ByVal srcPath As String, ByVal destStream As FileStream, _
    ByVal rootPath As String, ByRef strmZipOutputStream As ZipOutputStream, _
    ByVal list As Boolean)

        Dim _filePaths As ArrayList
        Dim boolIsEmpty As Boolean
        Dim boolIsFile As Boolean
        Dim _crc As Crc32
        Dim _buffer() As Byte
        Dim strFile As String
        Dim entry As ICSharpCode.SharpZipLib.Zip.ZipEntry
        Dim objFileStream As FileStream = Nothing

        Try

            _filePaths = New ArrayList
            boolIsFile = False
            boolIsEmpty = False

            'Check to see if path is actuall a file or directory
            If System.IO.File.Exists(srcPath) Then

                _filePaths.Add(srcPath)
                ' A single file sets this flag True so the subfolder walk at the end is skipped
                ' for it.
                boolIsFile = True

            ElseIf System.IO.Directory.Exists(srcPath) Then

                _filePaths.AddRange(System.IO.Directory.GetFiles(srcPath))

                boolIsFile = False

                ' A folder with no files gets one entry for itself, so it still exists after
                ' unpacking. A folder that holds only subfolders gets no entry of its own.
                If _filePaths.Count = 0 Then

                    _filePaths.Add(srcPath)
                    boolIsEmpty = True

                End If
            End If

            _crc = New Crc32

            If boolIsEmpty = False Then

                For Each filePath In _filePaths

                    strFile = filePath
                    objFileStream = System.IO.File.OpenRead(strFile)

                    ' ReDim takes the upper bound, so this allocates exactly Length bytes. A
                    ' zero-length file gives an empty array. The whole file is held in memory at
                    ' once.
                    ReDim _buffer((objFileStream.Length - 1))

                    objFileStream.Read(_buffer, 0, _buffer.Length)

                    If list = False Then

                        strFile = GetRelativePath(System.IO.Path.GetFullPath(strFile), System.IO.Path.GetFullPath(rootPath))

                    Else

                        Dim fullPath As String = System.IO.Path.GetFullPath(strFile)
                        ' Keeps the drive letter but drops the colon, so "C:\data\a.txt" becomes
                        ' the entry name "C\data\a.txt".
                        strFile = fullPath.Substring(0, 1) + fullPath.Substring(2)

                    End If


                    entry = New ICSharpCode.SharpZipLib.Zip.ZipEntry(strFile)

                    entry.DateTime = DateTime.Now

                    'specifying the size is important if ZipOutputStream.IsStreamOwner is set to false
                    entry.Size = objFileStream.Length

                    objFileStream.Close()
                    ' The CRC and size are set on the entry before PutNextEntry, so the header
                    ' carries them ahead of the data.
                    _crc.Reset()
                    _crc.Update(_buffer)
                    entry.Crc = _crc.Value

                    strmZipOutputStream.PutNextEntry(entry)

                    strmZipOutputStream.Write(_buffer, 0, _buffer.Length)

                    ' Raised once per file written. Folder entries raise no event.
                    RaiseEvent zipfileCompleted()

                Next
            End If
            If boolIsEmpty = True Then

                Dim _path As String

                If list = False Then
                    _path = GetRelativePath(srcPath, rootPath)

                Else
                    Dim fullPath As String = System.IO.Path.GetFullPath(srcPath)
                    _path = fullPath.Substring(0, 1) + fullPath.Substring(2)

                End If

                ' The zip entry is treated as a folder only when its name ends in "/". A trailing
                ' backslash is swapped for "/", and a name that already ends in "/" is left as is.
                If (_path.LastIndexOf("/") <> _path.Length - 1) And (_path.LastIndexOf("\") <> _path.Length - 1) Then
                    _path = _path & "/"
                ElseIf _path.LastIndexOf("\") = _path.Length - 1 Then
                    _path = _path.Substring(0, _path.Length - 1)
                    _path = _path & "/"
                End If

                entry = New ICSharpCode.SharpZipLib.Zip.ZipEntry(_path)
                entry.DateTime = DateTime.Now

                strmZipOutputStream.PutNextEntry(entry)

            End If

            If boolIsFile = False Then

                For Each myString As String In System.IO.Directory.GetDirectories(srcPath)
                    ' Every level reuses the same rootPath, so all entry names stay relative to
                    ' the top source folder.
                    CompressRecursively(myString, destStream, _
                    rootPath, strmZipOutputStream, list)
                Next

            End If

        Catch ex As Exception
            ' Passed on, so Zip reports the failure instead of an archive with files left out.
            Throw
        Finally
            If Not objFileStream Is Nothing Then objFileStream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Compress entries to archive
    ''' </summary>
    ''' <param name="destZipFilePath">destination zipfile</param>
    ''' <param name="srcPathList">source directory</param>
    ''' <param name="zipLevel">level of compression</param>
    ''' <returns>True zip successful, False unsuccessful</returns>
    Public Function Zip(ByVal destZipFilePath As String, _
    ByVal srcPathList As ArrayList, _
    ByVal srcPathRelativeList As ArrayList, _
    ByVal zipLevel As Integer, _
    ByVal absolutePath As Boolean) As Boolean

        Dim objFileStream As FileStream = Nothing
        Dim objZipOutputStream As ZipOutputStream
        Dim i As Integer

        Try

            objFileStream = System.IO.File.Create(destZipFilePath)
            objZipOutputStream = New ZipOutputStream(objFileStream)
            objZipOutputStream.SetLevel(zipLevel)

            For i = 0 To srcPathList.Count - 1
                ' srcPathRelativeList is read by the same index and must have at least as many
                ' items as srcPathList.
                CompressRecursively(srcPathList(i), objFileStream, _
                srcPathRelativeList(i), objZipOutputStream, absolutePath)

            Next

            ' Finish writes the archive's central directory. It must run before the file stream is
            ' closed.
            objZipOutputStream.Finish()
            objFileStream.Close()
            objZipOutputStream.Close()
            Return True

        Catch ex As Exception

            ' No Return follows, so the function yields False after the error is passed on.
            gofer.HandleError(ex.ToString)
        Finally
            If Not objFileStream Is Nothing Then objFileStream.Close()
        End Try

    End Function

    ''' <summary>
    ''' Easy method for zipping whole folder
    ''' </summary>
    ''' <param name="destZipFilePath">destination path of zip</param>
    ''' <param name="srcFolderPath">source folder</param>
    ''' <param name="zipLevel">compression level</param>
    ''' <returns>Boolean zip success or fail</returns>
    Public Function Zip(ByVal destZipFilePath As String, _
    ByVal srcFolderPath As String, _
    ByVal zipLevel As Integer) _
    As Boolean

        Dim objFileStream As FileStream = Nothing
        Dim objZipOutputStream As ZipOutputStream

        Try

            objFileStream = System.IO.File.Create(destZipFilePath)
            objZipOutputStream = New ZipOutputStream(objFileStream)
            objZipOutputStream.SetLevel(zipLevel)

            CompressRecursively(srcFolderPath, objFileStream, _
            srcFolderPath, objZipOutputStream, False)

            objZipOutputStream.Finish()
            objFileStream.Close()
            objZipOutputStream.Close()
            Return True

        Catch ex1 As IO.IOException
        Catch ex2 As System.UnauthorizedAccessException
        Catch ex As Exception
            ' The IOException and UnauthorizedAccessException branches have no Return either, so
            ' every failure yields False, save a full disk: the Close in Finally then raises its error.
            Return False
        Finally
            If Not objFileStream Is Nothing Then objFileStream.Close()
        End Try

    End Function

    ''' <summary>
    ''' Un Compress Entries to directory
    ''' </summary>
    ''' <param name="zipFilePath">path to zip to unzip</param>
    ''' <param name="destDirPath">destination folder</param>
    ''' <returns>True succesfull, False failed</returns>
    Public Function Unzip(ByVal zipFilePath As String, ByVal destDirPath As String) As Boolean

        Dim objZipInputStream As ZipInputStream = Nothing
        Dim objFileStream As FileStream = Nothing

        Try

            If Not System.IO.Directory.Exists(destDirPath) Then
                System.IO.Directory.CreateDirectory(destDirPath)
            End If

            Dim objZipEntry As ZipEntry
            Dim entryFilePath As String
            Dim intSize As Integer
            Dim _data() As Byte

            objZipInputStream = New ZipInputStream(System.IO.File.OpenRead(zipFilePath))

            objZipEntry = objZipInputStream.GetNextEntry

            While Not objZipEntry Is Nothing

                entryFilePath = objZipEntry.Name
                ' Entry names use "/" as the separator. They are turned into Windows separators
                ' before the destination check.
                entryFilePath = entryFilePath.Replace("/", "\")

                Dim fullPath As String = GetExtractPath(destDirPath, entryFilePath)

                'check to see if entry is pointing to directory or file
                If fullPath Is Nothing Then
                ElseIf objZipEntry.IsDirectory Then
                    System.IO.Directory.CreateDirectory(fullPath)
                Else

                    If Not System.IO.Directory.Exists _
                    (System.IO.Path.GetDirectoryName(fullPath)) Then

                        System.IO.Directory.CreateDirectory _
                        (System.IO.Path.GetDirectoryName(fullPath))
                    End If

                End If

                If fullPath IsNot Nothing And objZipEntry.IsDirectory = False And objZipEntry.Name <> String.Empty Then

                    objFileStream = System.IO.File.Create(fullPath)

                    ' The upper bound 2048 makes a 2049-byte buffer. Read returns 0 at the end of
                    ' the current entry, not at the end of the archive.
                    ReDim _data(2048)

                    While True

                        intSize = objZipInputStream.Read(_data, 0, _data.Length)

                        If intSize > 0 Then
                            objFileStream.Write(_data, 0, intSize)
                        Else
                            Exit While
                        End If

                    End While

                    objFileStream.Close()

                End If

                objZipEntry = objZipInputStream.GetNextEntry
                ' Raised once per entry read, including folders and skipped entries.
                RaiseEvent unzipFileCompleted()
            End While
            objZipInputStream.Close()
            Return True

        Catch ex1 As IO.IOException
        Catch ex2 As System.UnauthorizedAccessException
        Catch ex As Exception
            Return False
        Finally
            If Not objZipInputStream Is Nothing Then objZipInputStream.Close()
            If Not objFileStream Is Nothing Then objFileStream.Close()
        End Try

    End Function

    Public Function Unzip(ByVal zipFilePath As String, ByVal destDirPath As String, ByVal pathList As ArrayList) As Boolean

        Dim objZipInputStream As ZipInputStream = Nothing
        Dim objFileStream As FileStream = Nothing

        Try

            If Not System.IO.Directory.Exists(destDirPath) Then
                System.IO.Directory.CreateDirectory(destDirPath)
            End If


            Dim objZipEntry As ZipEntry
            Dim entryFilePath As String
            Dim intSize As Integer
            Dim _data() As Byte

            objZipInputStream = New ZipInputStream(System.IO.File.OpenRead(zipFilePath))

            objZipEntry = objZipInputStream.GetNextEntry

            While Not objZipEntry Is Nothing

                ' Matching is against the raw entry name with "/" separators, compared exactly and
                ' case-sensitively.
                If pathList.Contains(objZipEntry.Name) Then

                    entryFilePath = objZipEntry.Name
                    entryFilePath = entryFilePath.Replace("/", "\")

                    Dim fullPath As String = GetExtractPath(destDirPath, entryFilePath)

                    'check to see if entry is pointing to directory or file
                    If fullPath Is Nothing Then
                    ElseIf objZipEntry.IsDirectory Then
                        System.IO.Directory.CreateDirectory(fullPath)
                    Else

                        If Not System.IO.Directory.Exists _
                        (System.IO.Path.GetDirectoryName(fullPath)) Then

                            System.IO.Directory.CreateDirectory _
                            (System.IO.Path.GetDirectoryName(fullPath))
                        End If

                    End If

                    If fullPath IsNot Nothing And objZipEntry.IsDirectory = False And objZipEntry.Name <> String.Empty Then

                        objFileStream = System.IO.File.Create(fullPath)

                        ReDim _data(2048)

                        While True

                            intSize = objZipInputStream.Read(_data, 0, _data.Length)

                            If intSize > 0 Then
                                objFileStream.Write(_data, 0, intSize)
                            Else
                                Exit While
                            End If

                        End While

                        objFileStream.Close()

                    End If

                    objZipEntry = objZipInputStream.GetNextEntry
                    ' Raised only for entries whose name was in pathList.
                    RaiseEvent unzipSelectedFileCompleted()

                Else

                    objZipEntry = objZipInputStream.GetNextEntry

                End If

            End While
            objZipInputStream.Close()
            Return True

        Catch ex1 As IO.IOException
        Catch ex2 As System.UnauthorizedAccessException
        Catch ex As Exception
            Return False
        Finally
            If Not objZipInputStream Is Nothing Then objZipInputStream.Close()
            If Not objFileStream Is Nothing Then objFileStream.Close()
        End Try

    End Function


    Public Function GetFileCount(ByVal aDir As String) As Integer

        Try

            ' Counts files only. Empty folders add nothing here, even though the archive holds an
            ' entry for each of them.
            Dim NumFiles As Integer
            Dim TempSubDirs() As String
            Dim TempFiles() As String
            Dim sSubDir As String

            TempFiles = IO.Directory.GetFiles(aDir)
            NumFiles = TempFiles.Length
            TempSubDirs = IO.Directory.GetDirectories(aDir)

            For Each sSubDir In TempSubDirs
                ' A subfolder that throws contributes 0, because the Catch branches return the
                ' default value.
                NumFiles = NumFiles + GetFileCount(sSubDir)
            Next
            Return NumFiles

        Catch ex1 As IO.IOException
        Catch ex2 As System.UnauthorizedAccessException
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Get path without root or directories - leaves only file name and down directory
    ''' </summary>
    Private Function GetRelativePath(ByVal fullPath As String, ByVal rootPath As String) As String
        Try

            Dim _rootPositionLastSlash As Integer
            Dim _relativePath As String

            _rootPositionLastSlash = rootPath.LastIndexOfAny(New Char() {"\"c, "/"c})
            ' Cuts at the last "\" or "/" of rootPath, so the root folder's own name is kept. With
            ' rootPath "C:\data\docs" (index 7) and fullPath "C:\data\docs\a.txt", the result is
            ' "docs\a.txt". With rootPath "C:\data\docs\" (index 12), the result is "a.txt".
            ' fullPath must start with rootPath for the cut to land correctly.
            _relativePath = fullPath.Substring(_rootPositionLastSlash + 1)
            Return _relativePath

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Full path of an entry below the destination folder, or Nothing if it would lie outside it
    ''' </summary>
    Private Function GetExtractPath(ByVal destDirPath As String, ByVal entryFilePath As String) As String
        ' Both paths are made absolute first, so "." and ".." segments in the entry name are
        ' resolved before the comparison.
        Dim basePath As String = System.IO.Path.GetFullPath(destDirPath)
        ' Appending the separator to the base first means a sibling such as "C:\out2\a.txt" is not
        ' taken as lying inside "C:\out". The second test accepts an entry that resolves to the
        ' destination folder itself.
        Dim fullPath As String = System.IO.Path.GetFullPath(destDirPath & "\" & entryFilePath)
        If Not basePath.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            basePath = basePath & System.IO.Path.DirectorySeparatorChar
        End If
        If fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) OrElse _
        String.Equals(fullPath & System.IO.Path.DirectorySeparatorChar, basePath, StringComparison.OrdinalIgnoreCase) Then
            Return fullPath
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Counter of compressed files
    ''' </summary>
    ''' <param name="zipFilePath">Zipfile to be examined</param>
    ''' <returns>Integer of zipped files</returns>
    Public Function zipContentCount(ByVal zipFilePath As String) As Integer

        Dim objZipInputStream As ZipInputStream = Nothing

        Try

            Dim objZipEntry As ZipEntry
            Dim fileCount As Integer

            objZipInputStream = New ZipInputStream(System.IO.File.OpenRead(zipFilePath))
            fileCount = 0

            objZipEntry = objZipInputStream.GetNextEntry

            ' Counts every entry, including folder entries, so this can exceed GetFileCount for
            ' the same tree.
            While Not objZipEntry Is Nothing
                fileCount = fileCount + 1
                objZipEntry = objZipInputStream.GetNextEntry
            End While

            objZipInputStream.Close()

            Return (fileCount)

        Catch ex1 As IO.IOException
        Catch ex2 As System.UnauthorizedAccessException
        Catch ex As Exception
            ' A failure returns 0, the same as an empty archive.
            Return 0
        Finally
            If Not objZipInputStream Is Nothing Then objZipInputStream.Close()
        End Try
    End Function

End Class
