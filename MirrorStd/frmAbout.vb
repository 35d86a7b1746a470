''' <summary>
''' Help > About: the program's name and the version that the main form writes into lblVersion.
''' OK closes it.
''' </summary>
Public Class frmAbout

End Class
