' Stand-in for System.Speech under Mono, speaking through espeak-ng.
Namespace Global.System.Speech.Synthesis

    Public Class Prompt
        Friend Sub New()
        End Sub
    End Class

    Public Enum SynthesizerState
        Ready = 0
        Speaking = 1
        Paused = 2
    End Enum

End Namespace
