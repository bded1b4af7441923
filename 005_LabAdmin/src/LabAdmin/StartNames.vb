Namespace LabAdmin

    ''' <summary>
    ''' The names FormDBManager's start reads: the settings file every program shares, the message
    ''' when it can't be read, and the language value that switches to French.
    ''' </summary>
    Friend Class Settings
        Public Const MainSettingsFile As String = "settings.dat"
    End Class

    Friend Class Resources
        Public Const SettingsNotImportedError As String = "The settings could not be imported. Please run LabSetup!"
    End Class

    Friend Class Language
        Public Const French As String = "French"
    End Class

End Namespace
