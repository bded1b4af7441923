''' <summary>
''' Defines the directions of a Rectangle
''' </summary>
Public Enum RectangleEdgeFilter
    None = 0
    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8
    ''' <summary>
    ''' 15 is 1 Or 2 Or 4 Or 8, so it sets all four corners.
    ''' </summary>
    All = 15
End Enum
