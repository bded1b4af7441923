Imports System.Runtime.CompilerServices

''' <summary>
''' The macros of a call message template (see CallMessage). An audio file is written as
''' [Audio:path]; pauses are SSML breaks.
''' </summary>
Public Enum VMTemplateMacText
    Client
    [Operator]
    ReceiptNumber
    BeginnAudioFilesTag
    EndAudioFilesTag
    VMFiles
    Pause
    Silence
    TimeSilence
End Enum

Public Module VMTemplateMacTextExtensions

    <Extension()>
    Public Function GetText(mac As VMTemplateMacText) As String
        Select Case mac
            Case VMTemplateMacText.Client : Return "[Client]"
            Case VMTemplateMacText.Operator : Return "[Operator]"
            Case VMTemplateMacText.ReceiptNumber : Return "[ReceiptNumber]"
            Case VMTemplateMacText.BeginnAudioFilesTag : Return "[Audio:"
            Case VMTemplateMacText.EndAudioFilesTag : Return "]"
            Case VMTemplateMacText.VMFiles : Return "VMFile="
            Case VMTemplateMacText.Pause : Return "<break time=""500ms""/>"
            Case VMTemplateMacText.Silence : Return "<break/>"
            Case Else : Return "<break time="
        End Select
    End Function

End Module
