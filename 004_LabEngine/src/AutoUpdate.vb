' Checks for a newer release on a background thread that the constructor starts, and reports the
' outcome through UpdateCheckCompleted. The local version is the last-write time of the single
' .info file in a per-user update folder. The remote version is a date scraped from a download
' page's HTML table. An update is reported when there is not exactly one local .info file, or when
' the remote date is at least an hour later; a failed fetch or any exception reports no update.
' The event is raised on the worker thread, so handlers that touch UI must marshal back
' themselves.
Imports System.IO
Imports System.Threading

Public Class AutoUpdate

    ''' <summary>
    ''' Taken from the local .info file's write time; it keeps its default value until the check
    ''' reaches that file.
    ''' </summary>
    Private _currentVersionDate As Date
    Private _latestVersionDate As Date
    Private _latestVersionSize As Integer
    Private updateCheckThread As Thread

    Event UpdateCheckCompleted(sender As Object, e As AutoUpdateEventArgs)

    ''' <summary>
    ''' Constructor method. Starts background thread for automatic updates. A handler given here is
    ''' attached before the thread starts, so it hears even a check that finishes at once.
    ''' </summary>
    Public Sub New(Optional updateCheckCompletedHandler As UpdateCheckCompletedEventHandler = Nothing)
        If updateCheckCompletedHandler IsNot Nothing Then AddHandler UpdateCheckCompleted, updateCheckCompletedHandler
        updateCheckThread = New Thread(AddressOf CheckForUpdatesThread)
        ' As a background thread, it does not keep the process alive while the web request is
        ' pending.
        updateCheckThread.IsBackground = True
        updateCheckThread.Start()
    End Sub

    ''' <summary>
    ''' Used for storing update related files and folders
    ''' </summary>
    Public Shared ReadOnly Property LabUpdateDirectory As String
        Get
            Dim currUsrAppDataDirInfo As New DirectoryInfo(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)
            ' Drops the last two folders of the per-application data path, so the update folder
            ' sits two levels above it.
            Return Path.Combine(currUsrAppDataDirInfo.Parent.Parent.FullName, "LannevelLab")
        End Get
    End Property

    ''' <summary>
    ''' Automatic update background thread.
    ''' Gets the current version date, checks the web for the latest version
    ''' </summary>
    Private Sub CheckForUpdatesThread()
        Try
            Dim updateDirectory = LabUpdateDirectory

            If Not Directory.Exists(updateDirectory) Then
                Directory.CreateDirectory(updateDirectory)
            End If

            Dim mainUpdateDirInfo As New DirectoryInfo(updateDirectory)
            Dim infoFiles = mainUpdateDirInfo.GetFiles("*.info")

            ' Zero or several .info files count as unknown local version, so an update is reported
            ' at once.
            If infoFiles.Count = 1 Then
                _currentVersionDate = infoFiles(0).LastWriteTime

                'Get the date of the latest version from web
                If GetLatestVersionInfo() Then
                    ' Example: remote 10:30 and local 9:00 give 1.5 hours, so an update is
                    ' reported; local 10:00 gives 0.5 and falls through to the no-update event.
                    Dim tspn As TimeSpan = _latestVersionDate - _currentVersionDate

                    'Report an update only if the latest version is at least an hour newer.
                    If tspn.TotalHours >= 1 Then
                        RaiseEvent UpdateCheckCompleted(Me, New AutoUpdateEventArgs(True))
                        Exit Sub
                    End If

                End If
            Else
                RaiseEvent UpdateCheckCompleted(Me, New AutoUpdateEventArgs(True))
                Exit Sub
            End If

        Catch ex As Exception

        End Try

        ' Reached after a failed fetch, an exception or a remote date less than an hour newer; the
        ' update branches exit early so they don't also raise this.
        RaiseEvent UpdateCheckCompleted(Me, New AutoUpdateEventArgs(False))
    End Sub

    Public ReadOnly Property CurrentVersionDate() As Date
        Get
            Return _currentVersionDate
        End Get
    End Property

    Public ReadOnly Property LatestVersionDate() As Date
        Get
            Return _latestVersionDate
        End Get
    End Property

    Private Function GetLatestVersionInfo() As Boolean
        Try
            ' Using releases the client, stream and reader also when parsing throws.
            Using wc As New Net.WebClient(), responseStream As Stream = wc.OpenRead("https://downloads.example/home"), reader As New StreamReader(responseStream)
                Dim strHtml As String = reader.ReadToEnd()
                Dim hDoc As New HtmlAgilityPack.HtmlDocument()

                hDoc.LoadHtml(strHtml)

                ' Each listing row is read as six consecutive divs, stepping by six; after a name
                ' ending in .info, the next two cells hold its date and size.
                Dim elCol = hDoc.DocumentNode.SelectNodes("//table[@class='sites-layout-name-one-column sites-layout-hbox']/tr/td/div")
                Dim i = 0
                For i = 0 To elCol.Count - 1 Step 6
                    If elCol(i).InnerText Like "*.info" Then
                        ' Parsed with the current culture. If no .info entry is found, the date
                        ' keeps its default and the hour test fails.
                        _latestVersionDate = Date.Parse(elCol(i + 1).InnerText.Trim)
                        _latestVersionSize = GetSizeInBytes(elCol(i + 2).InnerText.Trim)
                        Exit For
                    End If
                Next

                responseStream.Close()
                reader.Close()
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Example: "1.5M" ends in a letter, leaving "1.5" and multiplier 1048576, giving 1572864;
    ''' "300" has no letter and is taken as bytes. Any other letter keeps multiplier 1.
    ''' </summary>
    Private Function GetSizeInBytes(sizeStr As String) As Integer
        Dim last As Char = sizeStr.Last
        Dim startLen As Integer = If(Char.IsLetter(last), 1, 0)
        Dim fNum = sizeStr.Substring(0, sizeStr.Length - startLen)
        Dim sizeIdf As Char = CChar(If(startLen = 1, CStr(last), "b").ToLower)
        Dim mult As Integer = 1

        Select Case sizeIdf
            Case "b"c
                mult = 1
            Case "k"c
                mult = 1024
            Case "m"c
                mult = 1024 * 1024
        End Select

        Return CInt(Double.Parse(fNum) * mult)
    End Function

    ''' <summary>
    ''' Carries only whether the finished check found an update.
    ''' </summary>
    Public Class AutoUpdateEventArgs
        Inherits EventArgs

        Private _updateAvailable As Boolean

        Public Sub New(updateAvailable As Boolean)
            _updateAvailable = updateAvailable
        End Sub

        Public ReadOnly Property UpdateAvailable As Boolean
            Get
                Return _updateAvailable
            End Get
        End Property
    End Class
End Class
