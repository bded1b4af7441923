Option Explicit On
Option Strict On

Imports System.IO
Imports System.Threading

Public Class FormLogViewer

    Private Class LogEntry

        Public Sub New(ByVal leDateTime As String, ByVal leType As String, ByVal leDescription As String)
            mDateTime = leDateTime
            mType = leType
            mDescription = leDescription
        End Sub


        Private mDateTime As String
        Private mType As String
        Private mDescription As String

        Public ReadOnly Property DateTime As String
            Get
                Return mDateTime
            End Get
        End Property

        Public ReadOnly Property Type As String
            Get
                Return mType
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return mDescription
            End Get
        End Property
    End Class

    Private myCache As ListViewItem()
    Private firstItem As Integer
    Private mLockObj As Object = New Object()
    Private autoRefreshThread As Thread
    Private abortAllThreads As Boolean
    Private autoRefresh As Boolean = True
    Private log As New List(Of LogEntry)

    Private parentMainForm As FormMain

    ''' <summary>
    ''' DoEvents lets the refresh thread's pending Invoke run while the close waits, so that thread
    ''' is not left blocked and can see the flag and end.
    ''' </summary>
    Private Sub FormLogViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        abortAllThreads = True
        Do
            Application.DoEvents()
            Thread.Sleep(100)
        Loop While autoRefreshThread.IsAlive
        'Wait for thread to die.
    End Sub

    Private Sub FormLogViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The checkbox state is copied into a field so the refresh thread reads a Boolean instead
        ' of touching the control from another thread.
        AddHandler CheckBoxAutoRefresh.CheckedChanged, Sub() autoRefresh = CheckBoxAutoRefresh.Checked
        ' Start automatic refresh thread.
        autoRefreshThread = New Thread(AddressOf AutoRefreshLoop)
        ' A background thread does not keep the process alive if the form goes away without
        ' closing normally.
        autoRefreshThread.IsBackground = True
        autoRefreshThread.Start()
    End Sub

    Public ReadOnly Property LockObj() As Object
        Get
            Return mLockObj
        End Get
    End Property

    Private Sub AutoRefreshLoop()
        Do
            ' Refresh log viewer.
            If autoRefresh = True Then
                ' LoadLog changes the ListView, so it must run on the UI thread. LockObj exposes
                ' this same lock so outside code can keep from running alongside a reload.
                Me.Invoke(New MethodInvoker(Sub()
                                                SyncLock mLockObj
                                                    LoadLog()
                                                End SyncLock
                                            End Sub))
            End If
            Thread.Sleep(1000)
        Loop While abortAllThreads = False
    End Sub

    Public Sub SetParentForm(frm As FormMain)
        parentMainForm = frm
    End Sub

    Private Sub LoadLog()
        ' Load log into list. The cached items show the old log, so they go too.
        log.Clear()
        myCache = Nothing
        If File.Exists(FormMain.LogFileName) Then
            Try

                ' Expects "<date>  [TYPE]description" with a four-character type. The date ends
                ' two characters before "[". A line without "[" throws, which stops the read, but
                ' entries parsed so far stay.
                For Each line As String In File.ReadLines(FormMain.LogFileName).ToList
                    log.Add(New LogEntry(line.Substring(0, line.IndexOf("[") - 2), _
                                   line.Substring(line.IndexOf("[") + 1, 4), _
                                   line.Substring(line.IndexOf("]") + 1)))
                Next

            Catch

            End Try
        End If
        ' Set only after the log is filled, because item lookups index into the log.
        ListViewLog.VirtualListSize = log.Count

        If log.Count > 0 Then
            ' In virtual mode this raises RetrieveVirtualItem, scrolling to the newest entry.
            ListViewLog.Items(log.Count - 1).EnsureVisible()
        End If

    End Sub

    Private Sub ListViewLog_RetrieveVirtualItem(sender As Object, e As RetrieveVirtualItemEventArgs) Handles ListViewLog.RetrieveVirtualItem
        ' If this is a cached item it
        ' comes out of our cached array
        ' instead of the ListView's data.
        If Not (myCache Is Nothing) AndAlso e.ItemIndex >= firstItem AndAlso _
           e.ItemIndex < firstItem + myCache.Length Then
            e.Item = myCache(e.ItemIndex - firstItem)
        Else
            ' Return a non-cache ListViewItem representing
            ' the entry in our log.
            e.Item = New ListViewItem(log.Item(e.ItemIndex).DateTime)
            e.Item.SubItems.Add(log.Item(e.ItemIndex).Type)

            e.Item.SubItems.Add(log.Item(e.ItemIndex).Description)
        End If
    End Sub

    ' The VirtualMode ListView might demand an item
    ' that is in a cache. If so, there's no need to
    ' load it again. The reverse is also true, so if
    ' we are requested to load items very close to
    ' those in our existing cache, such as a single
    ' item just outside the boundaries of the cache,
    ' we can repurpose most of the items in the cache
    ' and save a significant amount of time.
    Private Sub ListViewLog_CacheVirtualItems(sender As Object, e As CacheVirtualItemsEventArgs) Handles ListViewLog.CacheVirtualItems
        ' If the newly requested cache is the same
        ' as the current cache, don't bother rebuilding it.
        If Not (myCache Is Nothing) AndAlso e.StartIndex >= firstItem AndAlso _
           e.EndIndex <= firstItem + myCache.Length Then
            Return
        End If

        firstItem = e.StartIndex
        ' EndIndex is inclusive. For StartIndex 10 and EndIndex 19, length is 9 and the array
        ' holds 10 items.
        Dim length As Integer = e.EndIndex - e.StartIndex
        myCache = New ListViewItem(length) {}

        For i As Integer = 0 To length
            Dim lstItem As ListViewItem = New ListViewItem(log.Item(i + firstItem).DateTime)
            ' Without this the sub-item ForeColor set below is ignored.
            lstItem.UseItemStyleForSubItems = False
            lstItem.SubItems.Add(log.Item(i + firstItem).Type).ForeColor = GetColor(i + firstItem)
            lstItem.SubItems.Add(log.Item(i + firstItem).Description)

            ' Store the recreated ListViewItem
            ' into our cache.
            myCache(i) = lstItem

        Next

    End Sub

    Private Sub ListViewLog_SearchForVirtualItem(sender As Object, e As SearchForVirtualItemEventArgs) Handles ListViewLog.SearchForVirtualItem
        ' You could cache the result of this search
        ' so that it does not need to be performed
        ' every time the ListView requests the 
        ' ListViewItem with this particular index.
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Types other than INFO, WARN and ERRN get Color.Empty, which leaves the default text color.
    ''' </summary>
    Private Function GetColor(index As Integer) As Color
        Dim typeColor As Color
        Select Case log(index).Type
            Case "INFO"
                typeColor = Color.DarkBlue
            Case "WARN"
                typeColor = Color.DarkGreen
            Case "ERRN"
                typeColor = Color.DarkRed
            Case Else
                typeColor = Color.Empty
        End Select
        Return typeColor
    End Function

    Private Sub FormLogViewer_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Reapplied on every resize so the last column keeps filling the remaining width.
        ListViewLog.Columns(0).Width = 140
        ListViewLog.Columns(1).Width = 70
        ' The remaining width is computed: Mono's auto-size (-2) enumerates the items, which a
        ' virtual list refuses.
        ListViewLog.Columns(2).Width = Math.Max(ListViewLog.ClientSize.Width - 210, 60)
    End Sub

    Private Sub ButtonClear_Click(sender As Object, e As EventArgs) Handles ButtonClear.Click
        Try
            If File.Exists(FormMain.LogFileName) Then
                File.Delete(FormMain.LogFileName)
            End If
        Catch ex As Exception
            parentMainForm.Log(FormMain.LogEntryTypes.ERRN, ex.Message)
        End Try
        ' Reloads even when the delete fails, so the list matches what is on disk.
        LoadLog()
    End Sub

    Private Sub ButtonRefresh_Click(sender As Object, e As EventArgs) Handles ButtonRefresh.Click
        LoadLog()
    End Sub
End Class
