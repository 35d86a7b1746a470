''' <summary>
''' A small modeless window that its caller shows, with lblInfo saying what is being done, while
''' it copies on its own thread; the caller closes it.
''' </summary>
Public Class frmWait

End Class
