' Stand-in for the part of Windows Management Instrumentation (System.Management) that MirrorStd
' calls. WMI is a Windows service and Mono's System.Management throws NotImplementedException, so
' these classes answer the same questions from this machine: a logical disk's DriveType from
' System.IO.DriveInfo and the processor's id from /proc/cpuinfo.
Namespace System.Management

    Public Class PropertyData
        Private propName As String
        Private propValue As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            propName = name
            propValue = value
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return propName
            End Get
        End Property

        Public ReadOnly Property Value() As Object
            Get
                Return propValue
            End Get
        End Property
    End Class

    Public Class PropertyDataCollection
        Private values As New Hashtable(StringComparer.OrdinalIgnoreCase)

        Friend Sub Add(ByVal name As String, ByVal value As Object)
            values(name) = New PropertyData(name, value)
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As PropertyData
            Get
                If Not values.ContainsKey(name) Then Throw New ManagementException("Not found")
                Return CType(values(name), PropertyData)
            End Get
        End Property
    End Class

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>
    ''' An instance named by a WMI path. Only win32_logicaldisk.deviceid="X" is known: its
    ''' DriveType is the WMI number, which System.IO.DriveType shares (0 unknown ... 6 RAM disk).
    ''' </summary>
    Public Class ManagementObject
        Inherits System.ComponentModel.Component

        Private props As New PropertyDataCollection()

        Friend Sub New()
        End Sub

        Public Sub New(ByVal path As String)
            Dim prefix As String = "win32_logicaldisk.deviceid="
            If Not path.ToLowerInvariant().StartsWith(prefix) Then Throw New ManagementException("Invalid object path")
            Dim deviceId As String = path.Substring(prefix.Length).Trim(""""c)
            Dim driveType As Integer = IO.DriveType.NoRootDirectory
            Try
                Dim info As New IO.DriveInfo(deviceId)
                If info.RootDirectory.Exists Then driveType = CInt(info.DriveType)
            Catch ex As ArgumentException
            End Try
            props.Add("DeviceID", deviceId)
            props.Add("DriveType", driveType)
        End Sub

        Public ReadOnly Property Properties() As PropertyDataCollection
            Get
                Return props
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return props(propertyName).Value
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private items As New ArrayList()

        Friend Sub Add(ByVal obj As ManagementObject)
            items.Add(obj)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A WMI class. Win32_Processor has one instance per physical processor listed in
    ''' /proc/cpuinfo; its ProcessorId is built, as Windows builds it from CPUID, from the
    ''' processor's family, model and stepping.
    ''' </summary>
    Public Class ManagementClass
        Private className As String

        Public Sub New(ByVal path As String)
            className = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim result As New ManagementObjectCollection()
            If String.Compare(className, "Win32_Processor", True) <> 0 Then Throw New ManagementException("Invalid class")
            Dim fields As New Hashtable()
            Dim seen As New ArrayList()
            For Each line As String In IO.File.ReadAllLines("/proc/cpuinfo")
                Dim colon As Integer = line.IndexOf(":"c)
                If colon > 0 Then fields(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
                If line.Trim().Length = 0 AndAlso fields.Count > 0 Then
                    AddProcessor(result, fields, seen)
                    fields = New Hashtable()
                End If
            Next
            If fields.Count > 0 Then AddProcessor(result, fields, seen)
            Return result
        End Function

        Private Sub AddProcessor(ByVal result As ManagementObjectCollection, ByVal fields As Hashtable, ByVal seen As ArrayList)
            Dim physicalId As String = CStr(fields("physical id"))
            If seen.Contains(physicalId) Then Return
            seen.Add(physicalId)
            Dim signature As Integer = (ToNumber(fields("cpu family")) << 8) Or (ToNumber(fields("model")) << 4) Or ToNumber(fields("stepping"))
            Dim obj As New ManagementObject()
            obj.Properties.Add("ProcessorId", signature.ToString("X16"))
            result.Add(obj)
        End Sub

        Private Shared Function ToNumber(ByVal text As Object) As Integer
            Dim value As Integer = 0
            If text IsNot Nothing Then Integer.TryParse(CStr(text), value)
            Return value
        End Function
    End Class

    ''' <summary>Runs "SELECT * FROM Class ...": the instances of the class named after FROM.</summary>
    Public Class ManagementObjectSearcher
        Private queryText As String

        Public Sub New(ByVal queryString As String)
            queryText = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim words() As String = queryText.Split(" "c)
            Return New ManagementClass(words(Array.IndexOf(words, "FROM") + 1)).GetInstances()
        End Function
    End Class

End Namespace
