Option Explicit On 

Public Class GoferTools

#Region "Methods"

    ''' <summary>
    ''' Logs the message to errors.txt beside the executable and then shows frmErrorDlg. Any failure
    ''' while logging is swallowed so that the dialog still appears.
    ''' </summary>
    Public Sub HandleError(ByVal str As String)
        Try
            Dim stream As System.IO.StreamWriter = Nothing
            Try
                Dim path As String
                path = System.Windows.Forms.Application.StartupPath + "\errors.txt"

                ' Appends to the file so that earlier entries are kept. The file is created on
                ' first use.
                If System.IO.File.Exists(path) Then
                    stream = System.IO.File.AppendText(path)
                Else
                    stream = System.IO.File.CreateText(path)
                End If

                ' Each entry is framed by a blank line, a BEGIN line with the local timestamp, and
                ' an END line so that entries can be told apart.
                stream.WriteLine()
                stream.WriteLine("BEGIN: " + DateTime.Now.ToString())
                stream.WriteLine(str)
                stream.WriteLine("END")
                stream.WriteLine()
                stream.Close()
            Catch ioEx As System.IO.IOException
            Catch accessEx As System.UnauthorizedAccessException
            Catch pathEx As System.IO.PathTooLongException
            Catch ex As Exception
            Finally
                ' Closes the log when a write above threw; after the Close above it does nothing.
                If Not stream Is Nothing Then stream.Close()
            End Try

            ' Runs whether or not logging succeeded, because every logging exception is caught
            ' above.
            Dim dlg As New frmErrorDlg()
            dlg.ShowDialog()
            ' Forms shown with ShowDialog are not disposed on close, so the dialog is released
            ' here.
            dlg.Dispose()
        Catch dlgEx As Exception
            ' Fallback for when the dialog itself cannot be created or shown.
            System.Windows.Forms.MessageBox.Show("A noncritical error has occured within Mirror 2005 SE.", "Mirror Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the object is written, False when writing it failed.
    ''' </summary>
    Public Function SaveObjectToFile(ByRef stream As System.IO.FileStream, ByRef obj As Object) As Boolean
        ' Serializes with BinaryFormatter at the stream's current position. When an exception is
        ' caught, the function ends without a Return and so yields False.
        Try

            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Serialize(stream, obj)
            Return True
        Catch ioEx As System.IO.IOException
            HandleError(ioEx.ToString())
        Catch accessEx As System.UnauthorizedAccessException
            HandleError(accessEx.ToString())
        Catch pathEx As System.IO.PathTooLongException
        Catch ex As Exception
            HandleError(ex.ToString())
        End Try
    End Function

    Public Function LoadObjectFromFile(ByRef stream As System.IO.FileStream) As Object
        ' Reads one object from the stream's current position, which the caller must cast. When an
        ' exception is caught, the function yields Nothing.
        Try

            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Return formatter.Deserialize(stream)
        Catch ioEx As System.IO.IOException
            HandleError(ioEx.ToString())
        Catch accessEx As System.UnauthorizedAccessException
            HandleError(accessEx.ToString())
        Catch pathEx As System.IO.PathTooLongException
        Catch ex As Exception
            HandleError(ex.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Passing through a size in bytes, this function will find the largest unite of measure to use and pass it back as the reference to the unit of measure paramenter, and then return the correct measurement based on the unit of measure.
    ''' </summary>
    Public Function GetCorrectMeasurement(ByVal sizeInBytes As Long, ByRef unitOfMeasure As String) As Long

        ' Each "/" gives a Double that is rounded back to Long on return using banker's rounding.
        ' For example, 1536 bytes gives 1.5 and returns 2 KB, while 2560 bytes gives 2.5 and also
        ' returns 2 KB.
        Try
            Const [Byte] As Long = 1
            Const KB As Long = 1024
            Const MB As Long = 1048576
            Const GB As Long = 1073741824
            ' 1024 to the fourth power, which is 1099511627776 bytes.
            Const TB As Long = MB * MB

            If sizeInBytes < KB Then
                unitOfMeasure = "Bytes"
                Return sizeInBytes
            ElseIf sizeInBytes >= KB And sizeInBytes < MB Then
                unitOfMeasure = "KB"
                Return sizeInBytes / KB
            ElseIf sizeInBytes >= MB And sizeInBytes < GB Then
                unitOfMeasure = "MB"
                ' Dividing by KB twice is the same as dividing by MB. For example, 3670016 bytes
                ' gives 3.5 and returns 4 MB.
                Return sizeInBytes / KB / KB
            ElseIf sizeInBytes >= GB And sizeInBytes < TB Then
                unitOfMeasure = "GB"
                Return sizeInBytes / KB / KB / KB
            Else
                ' Reached for sizes of a TB or more, which are returned unchanged as Bytes.
                unitOfMeasure = "Bytes"
                Return sizeInBytes
            End If
        Catch ex As Exception
            ' On an exception, unitOfMeasure keeps its passed-in value and the function returns 0.
            HandleError(ex.ToString())
        End Try

    End Function

#End Region

End Class
