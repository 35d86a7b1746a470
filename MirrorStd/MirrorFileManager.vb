Imports Gofer
Imports System.IO
Public Class MirrorFileManager
    Private gofer As New GoferTools()

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The mirror's own FileName is the target path. The mirror is written to a temporary file
    ''' beside it, which replaces any existing file there only once the write has succeeded, so a
    ''' failed save keeps the previous file.
    ''' </summary>
    Public Sub SaveMirror(ByRef mir As Mirror)
        Dim filestr As FileStream = Nothing
        Try
            Dim filename As String = mir.FileName

            ' FileShare.None keeps other handles off the file while the mirror is being
            ' written.
            filestr = New FileStream(filename & ".tmp", FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            If gofer.SaveObjectToFile(filestr, mir) Then
                filestr.Close()
                If File.Exists(filename) Then
                    File.Delete(filename)
                End If
                File.Move(filename & ".tmp", filename)
            End If
        Catch e As Exception
            gofer.HandleError(e.ToString())
        Finally
            ' The stream is closed here whether or not the save succeeded.
            If filestr IsNot Nothing Then
                filestr.Close()
            End If
        End Try
    End Sub

    Public Sub SaveMirrorAs(ByRef mir As Mirror, ByVal filename As String)
        Dim filestr As FileStream = Nothing
        Try
            ' FileName is updated before writing, so later SaveMirror calls go to this path.
            ' It stays changed even if the write below fails; a file already there is replaced
            ' only once the write to the temporary file beside it has succeeded.
            mir.FileName = filename

            filestr = New FileStream(filename & ".tmp", FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            If gofer.SaveObjectToFile(filestr, mir) Then
                filestr.Close()
                If File.Exists(filename) Then
                    File.Delete(filename)
                End If
                File.Move(filename & ".tmp", filename)
            End If
        Catch e As Exception
            gofer.HandleError(e.ToString())
        Finally
            If filestr IsNot Nothing Then
                filestr.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the file does not exist or loading throws.
    ''' </summary>
    Public Function LoadMirror(ByVal filename As String) As Mirror
        Dim filestr As FileStream = Nothing
        Try
            If File.Exists(filename) Then
                filestr = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim newmir As Mirror = gofer.LoadObjectFromFile(filestr)
                ' These fields are set again on every load, so the loaded mirror gets its own
                ' helper, an empty event queue and inUse False, and is saved to the file it came from.
                newmir.FileName = filename
                newmir.gofer = New GoferTools()
                newmir.eventQueue = Queue.Synchronized(New Queue())
                newmir.inUse = False
                ' Mono's formatter restores the included folders and files with Exists False, so a
                ' loaded mirror would copy and sync nothing: they are made again from their paths.
                For Each key As String In New ArrayList(newmir.IncludedItems.Keys)
                    If TypeOf newmir.IncludedItems(key) Is DirectoryInfo Then newmir.IncludedItems(key) = New DirectoryInfo(key) Else newmir.IncludedItems(key) = New FileInfo(key)
                Next

                ' Each reflection in the mirror also gets its own helper.
                For Each mRef As MirrorReflection In newmir.Reflections.Values
                    mRef.gofer = New GoferTools()
                Next
                Return newmir
            End If
        Catch e As Exception
            gofer.HandleError(e.ToString())
        Finally
            If filestr IsNot Nothing Then
                filestr.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Removes the nine characters Windows forbids in file names. Because "\" and "/" are
    ''' removed too, pass a bare name, not a path. For example, "a/b:c?.mir" becomes "abc.mir".
    ''' </summary>
    Public Function SanitizeFileName(ByVal filename As String) As String
        Try
            filename = filename.Replace("\", "")
            filename = filename.Replace("/", "")
            filename = filename.Replace(":", "")
            filename = filename.Replace("*", "")
            filename = filename.Replace("?", "")
            filename = filename.Replace("""", "")
            filename = filename.Replace("<", "")
            filename = filename.Replace(">", "")
            filename = filename.Replace("|", "")

            Return filename
        Catch e As Exception
            gofer.HandleError(e.ToString())
        End Try
    End Function
End Class

<Serializable()> Public Class MirrorFileInfo
    Public name As String = ""
    Public fullname As String = ""
    Public size As Long = 0
    ''' <summary>
    ''' Nothing here means DateTime.MinValue.
    ''' </summary>
    Public lastWriteTime As DateTime = Nothing
End Class

<Serializable()> Public Class MirrorDirInfo
    Public info As DirectoryInfo = Nothing
    Public isDrive As Boolean = False
    Public srcDirPath As String = ""
    Public subDirectories As ArrayList = New ArrayList()
    Public files As Hashtable = New Hashtable()
End Class
