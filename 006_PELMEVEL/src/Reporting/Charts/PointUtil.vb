' Provides static PointF helpers: one shifts a point by a SizeF, and the other returns a new array
' with the points in reverse order.
Imports System.Drawing


Namespace Reporting.Charts
Public Class PointUtil
    Public Shared Function AddSizeToPoint(ByVal srcPt As PointF, ByVal sz As SizeF) As PointF
        Dim pt As PointF = New PointF(srcPt.X, srcPt.Y)
        pt.X += sz.Width
        pt.Y += sz.Height
        Return pt
    End Function

    Public Shared Function ReversePointsCollection(ByVal srcPts() As PointF) As PointF()
        Dim ptCount As Integer = srcPts.Length
        ' An empty input makes the upper bound -1, which gives a zero-length array, and the loop
        ' never runs. An input of {A,B,C} returns {C,B,A}, and the source array is left unchanged.
        Dim revPts(ptCount - 1) As PointF
        Dim iRevIndex As Integer = ptCount - 1
        Dim iSrcIndex As Integer = 0
        While iRevIndex >= 0
            revPts(iSrcIndex) = srcPts(iRevIndex)
            iRevIndex -= 1
            iSrcIndex += 1
        End While
        Return revPts
    End Function
End Class
End Namespace
