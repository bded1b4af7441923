Friend Module GraphicsHelpers

    Public Sub DrawLine(g As Graphics, pen As Pen, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
        g.DrawLine(pen, x1, y1, x2, y2)
    End Sub

    ''' <summary>
    ''' Fills a triangle pointing right inside the box at (x, y).
    ''' </summary>
    Public Sub DrawTriangle(g As Graphics, br As Brush, x As Single, y As Single, width As Single, height As Single)
        g.FillPolygon(br, {New PointF(x, y), New PointF(x + width, y + height / 2), New PointF(x, y + height)})
    End Sub

End Module
