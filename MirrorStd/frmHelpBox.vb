''' <summary>
''' A help text from the mirror settings' links: lblHeader names the topic, txtBody explains it.
''' OK closes it.
''' </summary>
Public Class frmHelpBox

End Class
