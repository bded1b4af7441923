' Plays an audio file synchronously, blocking the calling thread until playback stops or the
' file's total time has elapsed. The reader is chosen by a file-name suffix looked up in
' StringTable: an MP3 reader for the first and a wave reader for the second, while any other file,
' or a missing one, returns without playing. Any exception is caught and ignored.
Imports NAudio.Wave

Public Class PlayAudioFile

    Public Shared Sub Play(ByVal fileName As String)
        If IO.File.Exists(fileName) Then
            Dim remaining As Double
            Dim reader As WaveStream
            Try
                If fileName.ToLower().EndsWith(StringTable.GetString(8845)) Then
                    reader = New Mp3FileReader(fileName)
                ElseIf fileName.ToLower().EndsWith(StringTable.GetString(8854)) Then
                    reader = New WaveFileReader(fileName)
                Else
                    Return
                End If
                remaining = reader.TotalTime.TotalMilliseconds
                Using pcm As WaveStream = WaveFormatConversionStream.CreatePcmStream(reader)
                    Using aligned As New BlockAlignReductionStream(pcm)
                        Using output As New WaveOut(WaveCallbackInfo.FunctionCallback())
                            output.Init(aligned)
                            output.Play()
                            ' Polls every 100 ms and counts down the file's length, e.g. a 1,250
                            ' ms file allows at most 13 polls; playback still running after that
                            ' is stopped.
                            Do While output.PlaybackState = PlaybackState.Playing AndAlso remaining > 0
                                Threading.Thread.Sleep(100)
                                remaining -= 100
                            Loop
                            If output.PlaybackState = PlaybackState.Playing Then
                                output.Stop()
                            End If
                        End Using
                    End Using
                End Using
                reader.Dispose()
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
