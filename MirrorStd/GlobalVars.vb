''' <summary>
''' The enumerations that mirrors, reflections and the main form share. Their values are the
''' numbers that Mirror and frmRestore store.
''' </summary>
Public Module GlobalVars

    Public Enum RestoreFileOverwriteMethod
        DoNotOverwrite = 0
        Overwrite = 1
    End Enum

    Public Enum BackupMethods
        ManuallyBackup = 0
        AutoBackup = 1
    End Enum

    Public Enum AutoBackupMethods
        EveryXDays = 0
        WhenCreateOrModifyFolder = 1
        OnChangeOfFile = 2
    End Enum

    Public Enum BackupType
        FullBackup = 1
    End Enum

End Module
