' Runs keyboard shortcuts for a WinForms form and shows hint labels beside their controls while
' Alt is held. The constructor enables key preview and hooks KeyDown and KeyUp, and callers
' register entries through Shortcuts. Pressing Alt alone calls ShowShortcuts and releasing it
' calls HideShortcuts; any other key is matched against each KeyAction. The modifier flags and the
' two showing flags are shared between these handlers.
Imports System.Windows.Forms

Public Class ControlsShortcutKeys

    Private m_form As System.Windows.Forms.Form
    ''' <summary>
    ''' Each control must already have a Parent, since its hint label is added to, and later removed
    ''' from, that parent's Controls.
    ''' </summary>
    Private m_shortcuts As Dictionary(Of Control, KeyAction)
    ''' <summary>
    ''' m_showShortcuts is True while hint labels are up, and m_isShowingShortcuts is True only
    ''' during ShowShortcuts' label loop; either one makes ShowShortcuts do nothing.
    ''' </summary>
    Private m_showShortcuts As Boolean
    Private m_isShowingShortcuts As Boolean
    ''' <summary>
    ''' Set from each key event; KeyUp reads m_isAlt before refreshing it, so it still holds the
    ''' state from the preceding event.
    ''' </summary>
    Private m_isShift As Boolean
    Private m_isCtrl As Boolean
    Private m_isAlt As Boolean

    Public Sub New(ownerForm As System.Windows.Forms.Form)
        Me.m_shortcuts = New  Dictionary(Of Control, KeyAction)()
        Me.m_form = ownerForm
        ' KeyPreview makes the form see keys before the focused child control, so shortcuts fire
        ' whichever control has focus.
        Me.m_form.KeyPreview = True
        AddHandler Me.m_form.KeyDown, AddressOf Me.frm_KeyDown
        AddHandler Me.m_form.KeyUp, AddressOf Me.frm_KeyUp
    End Sub

    Public ReadOnly  Property Form() As System.Windows.Forms.Form
        Get
            Return Me.m_form
        End Get
    End Property

    Public ReadOnly  Property Shortcuts() As Dictionary(Of Control, KeyAction)
        Get
            Return Me.m_shortcuts
        End Get
    End Property


    Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Me.m_isShift = e.Shift
        Me.m_isCtrl = e.Control
        Me.m_isAlt = e.Alt

        ' Alt pressed on its own arrives as Keys.Menu; holding it repeats KeyDown, which the
        ' guards in ShowShortcuts turn into a no-op.
        If e.Alt = True AndAlso e.KeyCode = Keys.Menu Then
            Me.ShowShortcuts()
        Else
            For Each kvp As KeyValuePair(Of Control, KeyAction) In Me.m_shortcuts
                ' Rebuilds the combination in the same form as KeyAction.Key, e.g. Ctrl+S gives
                ' Keys.S Or Keys.Control and matches an entry registered with that value; only the
                ' first match in dictionary order runs.
                Dim key As Keys = e.KeyCode And (Not e.Modifiers)
                If Me.m_isShift Then
                    key = key Or Keys.Shift
                End If
                If Me.m_isCtrl Then
                    key = key Or Keys.Control
                End If
                If Me.m_isAlt Then
                    key = key Or Keys.Alt
                End If
                If kvp.Value.Key = key Then
                    kvp.Value.ExecuteAction()
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub frm_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        If Me.m_showShortcuts Then
            If Me.m_isAlt Then
                If e.KeyCode = Keys.Menu Then
                    Me.HideShortcuts()
                End If
            End If
        End If

        Me.m_isShift = e.Shift
        Me.m_isCtrl = e.Control
        Me.m_isAlt = e.Alt
    End Sub

    Private Sub ShowShortcuts()
        If (Not Me.m_showShortcuts) AndAlso (Not Me.m_isShowingShortcuts) Then
            Me.m_isShowingShortcuts = True
            Dim boldFont As New Font(Me.m_form.Font.FontFamily, Me.m_form.Font.Size, FontStyle.Bold)
            For Each kvp As KeyValuePair(Of Control, KeyAction) In Me.m_shortcuts
                Dim lbl As New System.Windows.Forms.Label()
                With lbl
                    .Text = Me.FormatKeys(kvp.Value.Key)
                    .Font = boldFont
                    .BackColor = Color.FromKnownColor(KnownColor.Info)
                    .AutoSize = True
                    .BorderStyle = BorderStyle.FixedSingle
                    ' The tag marks labels owned by this instance, so HideShortcuts can tell them
                    ' apart from the parent's other controls.
                    .Tag = Me
                End With
                kvp.Key.Parent.Controls.Add(lbl)
                ' The label starts just above the control's top-left corner; it is right-aligned
                ' to the control when it reaches the parent's right edge, and moved below the
                ' control when its top is at or above zero, e.g. Top 5 with a 20-pixel label gives
                ' -15.
                lbl.Location = New Point(kvp.Key.Left, kvp.Key.Top - lbl.Height)
                If lbl.Right >= kvp.Key.Parent.ClientSize.Width Then
                    lbl.Left = kvp.Key.Right - lbl.Width
                End If
                If lbl.Top <= 0 Then
                    lbl.Top = kvp.Key.Bottom
                End If
                lbl.Visible = True
                lbl.BringToFront()
            Next
            Me.m_showShortcuts = True
            Me.m_isShowingShortcuts = False
        End If
    End Sub
    Private Function FormatKeys(ByVal key As Keys) As String
        Dim sText As String = ""
        Dim sKeyText As String = ""
        ' Splits the value into modifier flags and key code, e.g. Keys.Control Or Keys.S gives
        ' 'Control', then 'Ctrl+', and returns 'CTRL+S'; only the modifier part is uppercased, and
        ' several modifiers are joined by turning the ', ' separator into '+'.
        Dim modifiers As Keys = key And Keys.Modifiers
        Dim code As Keys = key And Keys.KeyCode
        If modifiers <> Keys.None Then
            sText = modifiers.ToString()
            If sText.Contains("Control") Then
                sText = sText.Replace("Control", "Ctrl") + "+"
            Else
                sText += "+"
            End If
        End If
        sKeyText = code.ToString()
        Return sText.ToUpper().Replace(", ", "+") + sKeyText
    End Function
    ''' <summary>
    ''' Adds each ancestor's Left and Top to the point until the parent is a Form, then converts
    ''' through that form's PointToScreen; the control is expected to sit inside a Form.
    ''' </summary>
    Private Function ComputeScreenPos(ByVal c As Control, ByVal pt As Point) As Point
        If TypeOf c.Parent Is System.Windows.Forms.Form Then
            Return c.Parent.PointToScreen(pt)
        End If
        pt.X += c.Parent.Left
        pt.Y += c.Parent.Top
        Return ComputeScreenPos(c.Parent, pt)
    End Function

    Private Sub HideShortcuts()
        For Each kvp As KeyValuePair(Of Control, KeyAction) In Me.m_shortcuts
            For Each obj As Object In kvp.Key.Parent.Controls
                If TypeOf obj Is System.Windows.Forms.Label Then
                    Dim lbl As System.Windows.Forms.Label = DirectCast(obj, System.Windows.Forms.Label)
                    If Object.Equals(lbl.Tag, Me) Then
                        kvp.Key.Parent.Controls.Remove(lbl)
                        ' The labels share one bold font, released with them.
                        lbl.Font.Dispose()
                        lbl.Dispose()
                        ' Each shortcut added one label to its parent, so one removal per entry is
                        ' enough; leaving right after Remove also stops enumerating the changed
                        ' collection.
                        Exit For
                    End If
                End If
            Next
        Next
        Me.m_showShortcuts = False
    End Sub

#Region "Nested Types"

    ''' <summary>
    ''' Pairs a Keys combination, modifiers included, with a parameterless delegate that
    ''' ExecuteAction runs.
    ''' </summary>
    Public Class KeyAction
        Private m_key As Keys
        Private action As CustomAction

        Public Sub New(keyValue As Keys, action As CustomAction)
            Me.m_key = keyValue
            Me.action = action
        End Sub

        Public ReadOnly  Property Key() As Keys
            Get
                Return Me.m_key
            End Get
        End Property

        Public Sub ExecuteAction()
            Me.action.Invoke()
        End Sub

        Public Delegate Sub CustomAction()

    End Class

#End Region

End Class

' end of class
