' Finds the closest pair between the points GetRectPoints returns for each rectangle by checking
' every pair's Euclidean distance and keeping the smallest. The strict comparison keeps the first
' pair found on ties, and if either point list is empty both returned points stay at their default
' (0,0).
Imports System.Drawing

Partial Public Class MinDistanceBetweenRectsSides
    Public Shared Function GetMinDistancePoints(ByVal r1 As Rectangle, ByVal r2 As Rectangle) As Point()
        Dim dist As Double
        Dim minDist As Double
        Dim minPoints() As Point
        Dim pnts1() As Point
        Dim pnts2() As Point
        pnts1 = GetRectPoints(r1)
        pnts2 = GetRectPoints(r2)

        minDist = [Double].MaxValue
        minPoints = New Point(1) {}

        For row As Integer = 0 To pnts1.Length - 1
            For col As Integer = 0 To pnts2.Length - 1
                dist = Math.Sqrt(Math.Pow(pnts2(col).Y - pnts1(row).Y, 2) + Math.Pow(pnts2(col).X - pnts1(row).X, 2))

                If dist < minDist Then
                    minPoints(0) = pnts1(row)
                    minPoints(1) = pnts2(col)
                    minDist = dist
                End If
            Next
        Next

        Return minPoints
    End Function

End Class 'end
