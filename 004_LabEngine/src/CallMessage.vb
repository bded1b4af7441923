Imports System.Speech.Synthesis

''' <summary>
''' Splits a voicemail template into spoken text pieces and numbered audio-file tokens, which Play
''' walks in order.
''' </summary>
Public Class CallMessage
    ' This will allow time statments like (at 5:40) to be spoken with the appropriate audio file.
    ' For example, "If you wish to make an online payment please call us within 10 days of receiving this voicemail message."
    '              would have the "10" referenced in the audio directory or database.

    Private Files As New List(Of String)

    Private MessageList As New List(Of String)

    Private Playing As Boolean

    Public Sub New(message As String, clientName As String, operatorName As String, receiptNumber As String)
        ' The names are escaped for the SSML of pieces with silence markup; Play unescapes plain pieces.
        Dim msg = message.Replace(VMTemplateMacText.Client.GetText, clientName.Replace("&", "&amp;").Replace("<", "&lt;")).Replace(VMTemplateMacText.Operator.GetText, operatorName.Replace("&", "&amp;").Replace("<", "&lt;")).Replace(VMTemplateMacText.ReceiptNumber.GetText, FlipTwos(receiptNumber))
        Dim nIndex, nEnd As Integer
        nIndex = 0
        Do
            nIndex = msg.IndexOf(VMTemplateMacText.BeginnAudioFilesTag.GetText, nIndex)
            If nIndex = -1 Then Exit Do
            ' The offset of 7 takes the begin tag as seven characters long, so the end tag is
            ' searched after it.
            nEnd = msg.IndexOf(VMTemplateMacText.EndAudioFilesTag.GetText, nIndex + 7)
            If nEnd = -1 Then Exit Do
            Dim strBeginning = msg.Substring(0, nIndex)
            If strBeginning <> "" Then MessageList.Add(strBeginning)
            strBeginning = msg.Substring(nIndex + 7, nEnd - nIndex - 7)
            Files.Add(strBeginning)
            ' The token is the VMFiles text plus a 1-based file number; Play reads the number
            ' after "=" and subtracts 1.
            MessageList.Add(VMTemplateMacText.VMFiles.GetText & Files.Count.ToString)
            ' Only one character past the end tag's start is skipped, so the end tag is taken as a
            ' single character.
            msg = msg.Substring(nEnd + 1)
            nIndex = 0
        Loop
        If msg <> "" Then MessageList.Add(msg)
    End Sub

    Private Function FlipTwos(cn As String) As String
        Try
            Dim strResult As String = ""
            ' Receipt numbers are read in pairs with a pause after each, e.g. "12345" becomes
            ' "12", pause, "34", pause, "5", pause.
            If cn.Length <= 2 Then Return cn
            For i = 0 To cn.Length - 1 Step 2
                If i + 2 > cn.Length Then
                    strResult += cn.Substring(i, 1) + VMTemplateMacText.Pause.GetText
                Else
                    strResult += cn.Substring(i, 2) + VMTemplateMacText.Pause.GetText
                End If
            Next
            Return strResult
        Catch
            Return cn
        End Try
    End Function

    Public ReadOnly Property IsPlaying As Boolean
        Get
            Return Playing
        End Get
    End Property

    Public Sub Play(ss As SpeechSynthesizer, Optional asyncSpeech As Boolean = False)
        ' With asyncSpeech the loop only queues speech, so IsPlaying is cleared before that speech
        ' has finished.
        Playing = True
        For Each item In MessageList
            If item.StartsWith(VMTemplateMacText.VMFiles.GetText) Then
                Dim i As Integer = Integer.Parse(item.Split(New Char() {"="c})(1))
                PlayAudioFile.Play(Files(i - 1))
            Else
                If item.Contains(VMTemplateMacText.Silence.GetText) OrElse item.Contains(VMTemplateMacText.TimeSilence.GetText) Then
                    ' Items with silence markup must go through SpeakSsml, wrapped in a speak root
                    ' element in the current voice's culture and a voice element naming that voice.
                    item = "<speak version=""1.0"" xmlns=""http://www.w3.org/2001/10/synthesis"" xml:lang=""" & ss.Voice.Culture.ToString & """><voice name=""" & ss.Voice.Name & """>" & item & "</voice></speak>"
                    If asyncSpeech Then
                        ss.SpeakSsmlAsync(item)
                    Else
                        ss.SpeakSsml(item)
                    End If
                Else
                    item = item.Replace("&lt;", "<").Replace("&amp;", "&")
                    If asyncSpeech Then
                        ss.SpeakAsync(item)
                    Else
                        ss.Speak(item)
                    End If
                End If
            End If
        Next
        Playing = False
    End Sub

    Public ReadOnly Property MessageTokens As List(Of String)
        Get
            Return MessageList
        End Get
    End Property

    Public ReadOnly Property AudioFiles As List(Of String)
        Get
            Return Files
        End Get
    End Property
End Class
