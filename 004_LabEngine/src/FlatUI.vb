' Walks a control tree depth-first and gives each Button found a flat style with a ControlDark
' border.
Imports System
Imports System.Drawing
Imports System.Windows.Forms


Public Class FlatUI

    Public Shared Sub FlatenControls(parent As Control)
        For Each ctl As Control In parent.Controls
            If TypeOf ctl Is System.Windows.Forms.Button Then
                Dim b As Button = CType(ctl, Button)
                b.FlatStyle = FlatStyle.Flat
                b.FlatAppearance.BorderColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlDark)
            Else
                ' Non-button controls are searched for nested buttons, but a button's own children
                ' are never visited.
                FlatenControls(ctl)
            End If
        Next
    End Sub
End Class
