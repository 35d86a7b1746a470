''' <summary>
''' A small borderless popup with the text in lblInfoText, which the main form slides in at the
''' bottom right of the screen and out again.
''' </summary>
Public Class frmInfoPopup

End Class
