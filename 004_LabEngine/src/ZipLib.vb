' Turns a string into GZip-compressed UTF-8 bytes and back again; Unzip restores the text when
' given Zip's output.
Imports System.IO
Imports System.IO.Compression
Imports System.Text

Public Class ZipLib
    'Zip Utility 
    Public Shared Function Zip(ByVal str As String) As Byte()
        'StrをByte[]に変換する
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(str)
        Using msi As New MemoryStream(bytes)
            Using mso As New MemoryStream
                'Zip均し固める
                Using gs As New GZipStream(mso, CompressionMode.Compress)
                    'バージョン4.0ならコレを使う
                    msi.CopyTo(gs)
                End Using

                ' ToArray runs only after the GZipStream is disposed, because disposing writes the
                ' last compressed block and the GZip footer into mso; reading it earlier would
                ' give truncated data.
                Return mso.ToArray()

            End Using
        End Using
    End Function

    'ZIPバイナリから文字列へ展開する
    Public Shared Function Unzip(ByVal bytes As Byte()) As String
        Dim str As String = ""
        Using msi As New MemoryStream(bytes)
            Using mso As New MemoryStream
                'Zipを解凍する
                Using gs As New GZipStream(msi, CompressionMode.Decompress)
                    ' Input that is not GZip data makes this copy throw instead of returning text.
                    gs.CopyTo(mso)
                End Using
                'バイナリを文字列に戻す
                str = Encoding.UTF8.GetString(mso.ToArray())
            End Using
        End Using
        Return str
    End Function

End Class
