' Limits a Slider's resize grips in the Windows Forms designer to the axis its orientation runs
' along. Visible and Moveable are always allowed.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design

#Region "Designer"
''' <summary>
''' Disable some designer functions
''' </summary>
Public Class SliderDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As SelectionRules
        Get
            Dim s As Slider = Me.Control
            Dim rules As SelectionRules = SelectionRules.Visible Or SelectionRules.Moveable
            ' Any other orientation value adds no sizing rules, so the control can only be moved.
            Select Case s.Orientation
                Case Slider.OrientationConstants.Horitzontal
                    rules = rules Or SelectionRules.LeftSizeable Or SelectionRules.RightSizeable
                Case Slider.OrientationConstants.Vertical
                    rules = rules Or SelectionRules.TopSizeable Or SelectionRules.BottomSizeable
            End Select
            Return rules
        End Get
    End Property

End Class
#End Region
