' Keeps the program-wide settings as named entries in one Hashtable, which the constructor fills
' with defaults and each property reads or writes under its own string key. When the object is
' serialized, the table goes with it and the gofer helper does not.
Imports Gofer
<Serializable()> Public Class MainProgramSettings
    <NonSerialized()> Private gofer As GoferTools

    ''' <summary>
    ''' Public, so code can reach entries directly. A key written here must match the string its
    ''' property uses, or that property will not see it.
    ''' </summary>
    Public items As Hashtable = Nothing

    Public Sub New()
        Try
            items = New Hashtable()
            items.Add("Version", "0.1")
            ' Ends with a separator, so a file name can be appended directly: a startup path of
            ' C:\App gives C:\App\Data\Mirrors\.
            items.Add("DefaultMirrorLocation", Application.StartupPath & "\Data\Mirrors\")
            items.Add("IncludedMirrorList", New ArrayList())
            ' The profile list starts with a single entry, "Default".
            Dim profiles As New ArrayList()
            profiles.Add("Default")
            items.Add("ProfilesNameList", profiles)
            items.Add("MinimizeToTray", True)
            items.Add("ShowHelpLinks", True)
            items.Add("ShowInfoPopup", True)
            items.Add("ShortcutMirrors", New ArrayList)
        Catch e As Exception
            gofer.HandleError(e.ToString())
        End Try
    End Sub

    '--------------------------------------------------------------
    ' PROPERTIES
    '--------------------------------------------------------------
    Public ReadOnly Property Version() As String
        Get
            ' There is no setter, so the constructor's "0.1" stays unless the table is changed
            ' directly.
            Return CStr(items("Version"))
        End Get
    End Property
    Public Property DefaultMirrorLocation() As String
        Get
            Return CStr(items("DefaultMirrorLocation"))
        End Get
        Set(ByVal Value As String)
            items("DefaultMirrorLocation") = Value
        End Set
    End Property
    Public Property IncludedMirrorList() As ArrayList
        Get
            ' Returns the list object held in the table, so adding to it changes the stored
            ' setting without calling the setter.
            Return items("IncludedMirrorList")
        End Get
        Set(ByVal Value As ArrayList)
            items("IncludedMirrorList") = Value
        End Set
    End Property
    Public Property ProfilesNameList() As ArrayList
        Get
            Return items("ProfilesNameList")
        End Get
        Set(ByVal Value As ArrayList)
            items("ProfilesNameList") = Value
        End Set
    End Property
    Public Property MinimizeToTray() As Boolean
        Get
            Return CBool(items("MinimizeToTray"))
        End Get
        Set(ByVal Value As Boolean)
            items("MinimizeToTray") = Value
        End Set
    End Property
    Public Property ShowHelpLinks() As Boolean
        Get
            Return CBool(items("ShowHelpLinks"))
        End Get
        Set(ByVal Value As Boolean)
            items("ShowHelpLinks") = Value
        End Set
    End Property
    Public Property ShowInfoPopup() As Boolean
        Get
            Return CBool(items("ShowInfoPopup"))
        End Get
        Set(ByVal Value As Boolean)
            items("ShowInfoPopup") = Value
        End Set
    End Property
    Public Property ShortcutMirrors() As ArrayList
        Get
            Return CType(items("ShortcutMirrors"), ArrayList)
        End Get
        Set(ByVal Value As ArrayList)
            items("ShortcutMirrors") = Value
        End Set
    End Property
End Class
