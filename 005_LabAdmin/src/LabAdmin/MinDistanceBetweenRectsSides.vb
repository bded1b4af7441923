Namespace LabAdmin

''' <summary>
''' Methods to find minimum distance points between rectangle sides.
''' </summary>
Partial Public Class MinDistanceBetweenRectsSides

    ''' <summary>
    ''' Minimum distance points between rectangle sides.
    ''' </summary>
    ''' <param name="r1">The first rectangle.</param>
    ''' <param name="r2">The second rectangle.</param>
    ''' <returns>Minimum distance points.</returns>
    Public Shared Function GetMinDistancePoints(ByVal r1 As Rectangle, ByVal r2 As Rectangle) As Point()
        Dim p1() = LabEngine.MinDistanceBetweenRectsSides.GetRectPoints(r1)
        Dim p2() = LabEngine.MinDistanceBetweenRectsSides.GetRectPoints(r2)

        Dim distance As Double
        Dim minDistance As Double = Double.MaxValue

        ' If either point array is empty, both returned points stay at (0, 0).
        Dim minPoints(1) As Point
        For i As Integer = 0 To p1.Length - 1
            For j As Integer = 0 To p2.Length - 1
                distance = Math.Sqrt((Math.Pow((p2(j).Y - p1(i).Y), 2)) + (Math.Pow(p2(j).X - p1(i).X, 2)))
                ' Strict less-than keeps the first pair found when distances tie; (0,0) to (3,4)
                ' gives 5.
                If distance < minDistance Then
                    minPoints(0) = p1(i)
                    minPoints(1) = p2(j)
                    minDistance = distance
                End If
            Next
        Next

        Return minPoints
    End Function

End Class

End Namespace
