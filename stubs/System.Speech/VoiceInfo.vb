' Stand-in for System.Speech under Mono, speaking through espeak-ng.
Imports System.Globalization

Namespace Global.System.Speech.Synthesis

    ''' <summary>
    ''' One espeak-ng voice: its name with spaces for underscores, and the culture of its language code.
    ''' </summary>
    Public Class VoiceInfo
        ' The language code that espeak-ng takes with -v.
        Friend ReadOnly Id As String

        Friend Sub New(name As String, culture As CultureInfo, id As String)
            Me.Name = name
            Me.Culture = culture
            Me.Id = id
        End Sub

        Public ReadOnly Property Name As String

        Public ReadOnly Property Culture As CultureInfo
    End Class

    Public Class InstalledVoice
        Friend Sub New(voice As VoiceInfo)
            VoiceInfo = voice
        End Sub

        Public ReadOnly Property VoiceInfo As VoiceInfo
    End Class

End Namespace
