Imports LabEngine
Imports Xunit

Public Class LabEngineTests

    <Fact>
    Public Sub CallMessageFillsTheTemplateAndSplitsOutAudioFiles()
        Dim m As New CallMessage("[Client] to [Operator] [ReceiptNumber][Audio:/a/b.wav] bye", "Jane", "Ana", "12345")
        Dim pause = "<break time=""500ms""/>"
        Assert.Equal({"Jane to Ana 12" & pause & "34" & pause & "5" & pause, "VMFile=1", " bye"}, m.MessageTokens)
        Assert.Equal({"/a/b.wav"}, m.AudioFiles)
    End Sub

End Class
