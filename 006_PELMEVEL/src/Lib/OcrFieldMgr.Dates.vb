' Adds a date-format check and a rectangle-padding helper to the OCR field manager; the date check
' relies entirely on ContainsFormat.
Imports System.Drawing
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.Util

#Region "Date Engine"

Namespace [Lib]

    Partial Public NotInheritable Class OcrFieldMgr
        Inherits OcrEngineFieldMgr


#Region "Date Methods"

        Friend Function IsDateFormat(ByVal oGlobals As OcrLibGlobals, ByVal sDate As String) As Boolean
            ' Any non-empty result from ContainsFormat counts as a date.
            If ContainsFormat(oGlobals, sDate, "Invoice Date", 10, Nothing, False) <> "" Then
                Return True
            Else
                Return False
            End If
        End Function

#End Region

#Region "Common Methods"

        Friend Function AddRectangleOffset(ByVal rc As Rectangle, ByVal iOffsetX As Integer, ByVal iOffsetY As Integer) As Rectangle
            ' Grows each side by its offset: X=10, Y=20, W=100, H=50 with offsets 5 and 3 gives
            ' X=5, Y=17, W=110, H=56. Rectangle is a structure, so the caller's value is
            ' unchanged.
            rc.Y -= iOffsetY : rc.Height += (iOffsetY * 2)
            rc.X -= iOffsetX : rc.Width += (iOffsetX * 2)
            Return rc
        End Function

#End Region

#Region "Date Regions"


#End Region

#Region "BestRegion"


#End Region

#Region "Check Certain Regions"


#End Region

    End Class

End Namespace

#End Region
