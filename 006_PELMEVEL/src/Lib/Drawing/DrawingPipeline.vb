Namespace [Lib].Drawing

    ''' <summary>
    ''' This class will keep track of all the graphical objects and the necessary support methods.
    ''' </summary>
    Public Class DrawingPipeLine

        Private m_DrawRectangles As New DrawingRectangleCollection()
        Private m_DrawTables As New DrawingTableCollection()

        ''' <summary>
        ''' Zoom is a percentage; 100 means no scaling is done anywhere.
        ''' </summary>
        Private m_iZoomFactor As Int32 = 100
        Private m_iXOffset As Int32
        Private m_iYOffset As Int32
        Private m_bIsTemp As Boolean = False

        Public Sub New()
        End Sub

        Public Sub New(ByVal bTemp As Boolean)
            m_bIsTemp = bTemp
        End Sub

        Public Property ZoomFactor() As Int32
            Get
                Return m_iZoomFactor
            End Get
            Set(ByVal Value As Int32)
                m_iZoomFactor = Value
            End Set
        End Property

        Public Property XOffset() As Int32
            Get
                Return m_iXOffset
            End Get
            Set(ByVal Value As Int32)
                m_iXOffset = Value
            End Set
        End Property

        Public Property YOffset() As Int32
            Get
                Return m_iYOffset
            End Get
            Set(ByVal Value As Int32)
                m_iYOffset = Value
            End Set
        End Property

        Public Property IsTemporary() As Boolean
            Get
                Return m_bIsTemp
            End Get
            Set(ByVal Value As Boolean)
                m_bIsTemp = Value
            End Set
        End Property

#Region "Public Members"
        ' Clear them
        Public Sub Clear()
            m_DrawTables.Clear()
            m_DrawRectangles.Clear()
        End Sub

        ''' <summary>
        ''' This is the live collection, so items added through it bypass the overlap check in
        ''' AddDrawRectangle.
        ''' </summary>
        Public ReadOnly Property Rectangles() As DrawingRectangleCollection
            Get
                Return m_DrawRectangles
            End Get
        End Property

        Public ReadOnly Property Tables() As DrawingTableCollection
            Get
                Return m_DrawTables
            End Get
        End Property

        Public Sub AddDrawTable(ByVal tbl As DrawingTable)
            For Each tb As DrawingTable In m_DrawTables
                ' Rectangle.IntersectsWith ignores shared edges, so tables may touch but not
                ' overlap. On overlap the exception carries the first clashing table's id and
                ' nothing is added. Tables are not checked against field rectangles.
                If tb.Area.IntersectsWith(tbl.Area) Then
                    Throw New DrawingRectangleIntersectException("This table intersects with " & tb.ObjectId & " table", tb.ObjectId)
                End If
            Next
            m_DrawTables.Add(tbl)
        End Sub

        Public Sub RemoveDrawTable(ByVal tbl As DrawingTable)
            Dim dobjToRemove As DrawingObject
            dobjToRemove = m_DrawTables.Find(tbl.ObjectId)
            If Not dobjToRemove Is Nothing Then
                m_DrawTables.Remove(dobjToRemove)
            End If
        End Sub

        Public Sub RemoveDrawTable(ByVal strRectId As String)
            Dim dobjToRemove As DrawingObject
            dobjToRemove = m_DrawTables.Find(strRectId)
            If Not dobjToRemove Is Nothing Then
                m_DrawTables.Remove(dobjToRemove)
            End If
        End Sub

        Public Sub RemoveDrawColumn(ByVal strRectId As String)
            Dim dobjToRemove As DrawingObject
            ' This works only on the first table. Unlike FindDrawColumn it does not check Count
            ' first, so at least one table must exist.
            dobjToRemove = m_DrawTables(0).Columns.Find(strRectId)
            If Not dobjToRemove Is Nothing Then
                m_DrawTables(0).Columns.Remove(dobjToRemove)
            End If
        End Sub

        Public Function FindDrawTable(ByVal x As Int32, ByVal y As Int32) As DrawingTable
            Dim strId As String = ""
            Dim expsPt As Point
            For Each drawTbl As DrawingTable In m_DrawTables
                ' The screen point is shrunk by the current zoom before it is tested against Area.
                ' With ZoomFactor 200, screen point (100, 60) is tested as (50, 30).
                expsPt = OffsetPointForZoom(x, y, -ZoomFactor)
                strId = drawTbl.ContainsPoint(expsPt.X, expsPt.Y)
                ' ContainsPoint returns the id on a hit, so a table whose ObjectId is empty or
                ' Nothing is never returned here. The first table in collection order that
                ' contains the point wins.
                If String.Empty <> strId Then
                    Return drawTbl
                End If
            Next
            Return Nothing
        End Function

        Public Function FindDrawColumn(ByVal x As Int32, ByVal y As Int32) As DrawingColumn
            Dim strId As String
            Dim expsPt As Point
            If m_DrawTables.Count > 0 Then
                strId = ""
                ' Only the columns of the first table are searched; later tables are ignored.
                For Each drawCol As DrawingColumn In m_DrawTables(0).Columns
                    expsPt = OffsetPointForZoom(x, y, -ZoomFactor)
                    strId = drawCol.ContainsPoint(expsPt.X, expsPt.Y)
                    If String.Empty <> strId Then
                        Return drawCol
                    End If
                Next
            End If
            Return Nothing
        End Function
#End Region

        Public Sub AddDrawRectangle(ByVal rect As DrawingRectangle)
            ' First ensure we don't have this rectangle in the area.
            For Each rc As DrawingObject In m_DrawRectangles
                ' Fields may share an edge but not overlap; on overlap nothing is added.
                If rc.Area.IntersectsWith(rect.Area) Then
                    Throw New DrawingRectangleIntersectException("This field intersects with " & rc.ObjectId & " field", rc.ObjectId)
                End If
            Next
            m_DrawRectangles.Add(rect)
        End Sub

        ''' <summary>
        ''' Add the rectangles to the pipeline but check for intersection only if requested
        ''' </summary>
        ''' <param name="rect"></param>
        ''' <param name="bCanIntersect"></param>
        ''' <remarks></remarks>
        Public Sub AddDrawRectangle(ByVal rect As DrawingRectangle, ByVal bCanIntersect As Boolean)
            ' First ensure we don't have this rectangle in the area.
            If bCanIntersect = False Then
                ' Passing True skips the overlap check, so the collection may then hold
                ' overlapping fields.
                For Each rc As DrawingObject In m_DrawRectangles
                    If rc.Area.IntersectsWith(rect.Area) Then
                        Throw New DrawingRectangleIntersectException("This field intersects with " & rc.ObjectId & " field", rc.ObjectId)
                    End If
                Next
            End If
            m_DrawRectangles.Add(rect)
        End Sub

        Public Sub RemoveDrawRectangle(ByVal rect As DrawingRectangle)
            Dim dobjToRemove As DrawingObject
            ' Removal goes by ObjectId, so the stored object sharing rect's id is removed even if
            ' it is another instance. Nothing happens when no id matches.
            dobjToRemove = m_DrawRectangles.Find(rect.ObjectId)
            If Not dobjToRemove Is Nothing Then
                m_DrawRectangles.Remove(dobjToRemove)
            End If
        End Sub

        Public Function RemoveDrawRectangle(ByVal strRectId As String) As Boolean
            Dim dobjToRemove As DrawingObject
            dobjToRemove = m_DrawRectangles.Find(strRectId)
            If Not dobjToRemove Is Nothing Then
                m_DrawRectangles.Remove(dobjToRemove)
                Return True
            End If
            Return False
        End Function

        Public Function FindDrawRectangle(ByVal x As Int32, ByVal y As Int32) As DrawingRectangle
            Dim strId As String = ""
            Dim drawRect As DrawingRectangle
            Dim expsPt As Point
            For Each drawRect In m_DrawRectangles
                expsPt = OffsetPointForZoom(x, y, -ZoomFactor)
                strId = drawRect.ContainsPoint(expsPt.X, expsPt.Y)
                If String.Empty <> strId Then
                    Return drawRect
                End If
            Next
            Return Nothing
        End Function

        Public Sub Render(ByVal g As Graphics, _
           ByVal scrollPos As Point, ByVal offsetPos As Point)
            ' Fields are drawn before tables, so tables paint over any field they cover. The
            ' pipeline's zoom and temporary flag are passed to every object.
            For Each rc As DrawingRectangle In m_DrawRectangles
                rc.Render(g, m_iZoomFactor, scrollPos, offsetPos, m_bIsTemp)
            Next
            For Each tb As DrawingTable In m_DrawTables
                tb.Render(g, m_iZoomFactor, scrollPos, offsetPos, m_bIsTemp)
            Next
        End Sub

        Public Function FindTable(ByVal id As String) As DrawingTable
            For Each tb As DrawingTable In m_DrawTables
                ' Ids compare case-insensitively; with duplicate ids the first in collection order
                ' is returned.
                If String.Compare(id, tb.ObjectId, True) = 0 Then
                    Return tb
                End If
            Next
            Return Nothing
        End Function

        Public Function FindDrawRectangle(ByVal id As String) As DrawingRectangle
            For Each rc As DrawingRectangle In m_DrawRectangles
                If String.Compare(id, rc.ObjectId, True) = 0 Then
                    Return rc
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Find the object that contains this point. Look both
        ''' in the regular rectangles and in the tables.
        ''' Expand the point first
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Find(ByVal x As Int32, ByVal y As Int32) As DrawingObject
            ' As FindDrawRectangle and FindDrawTable, this shrinks the point by ZoomFactor, then
            ' searches with the Point overload.
            Dim expsPt As Point = OffsetPointForZoom(x, y, -ZoomFactor)
            Return Find(expsPt)
        End Function

        ''' <summary>
        ''' Look both in the rectangles and tables, and
        ''' look also at the table columns.
        ''' </summary>
        ''' <param name="pt"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Find(ByVal pt As Point) As DrawingObject
            Dim obj As DrawingObject
            ' Let's look at the rectangles
            obj = m_DrawRectangles.Find(pt)
            If Not obj Is Nothing Then
                Return obj
            End If
            obj = m_DrawTables.Find(pt)
            If Not obj Is Nothing Then
                Dim objCol As DrawingObject
                ' Within a table, a column that holds the point is returned in preference to the
                ' table itself.
                objCol = CType(obj, DrawingTable).FindColumn(pt)
                If Not objCol Is Nothing Then
                    Return objCol
                End If
            End If
            Return obj
        End Function
        ''' <summary>
        ''' Look both in the rectangles and tables
        ''' for an object with this id, return it
        ''' if found.
        ''' </summary>
        ''' <param name="strId"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Find(ByVal strId As String) As DrawingObject
            Dim obj As DrawingObject
            ' Let's look at the rectangles
            obj = m_DrawRectangles.Find(strId)
            If Not obj Is Nothing Then
                Return obj
            End If
            obj = m_DrawTables.Find(strId)
            If Not obj Is Nothing Then
                Dim objCol As DrawingObject
                ' The column is looked up with the same id that matched the table; the table is
                ' returned when no column has it.
                objCol = CType(obj, DrawingTable).FindColumn(strId)
                If Not objCol Is Nothing Then
                    Return objCol
                End If
            Else
                ' No table has this id, so a column with it is looked for in every table.
                For Each tb As DrawingTable In m_DrawTables
                    obj = tb.FindColumn(strId)
                    If Not obj Is Nothing Then
                        Return obj
                    End If
                Next
            End If
            Return obj
        End Function

        ''' <summary>
        ''' Add a drawing object. Will take care of the type
        ''' of passed in object.
        ''' </summary>
        ''' <param name="ob">the object</param>
        ''' <returns>true/false</returns>
        ''' <remarks></remarks>
        Public Function Add(ByVal ob As DrawingObject) As Boolean
            ' Tables go to the table collection, other DrawingRectangle instances to the
            ' rectangles, both without an overlap check. Any other type is not added: False.
            If TypeOf ob Is DrawingTable Then
                m_DrawTables.Add(CType(ob, DrawingTable))
            ElseIf TypeOf ob Is DrawingRectangle Then
                m_DrawRectangles.Add(ob)
            Else
                Return False
            End If
            Return True
        End Function

#Region "Expand/Shrink for zoom"
        ''' <summary>
        ''' X, Y, Width and Height are each scaled and truncated on their own, so the scaled right
        ''' edge can miss the scaled X + Width by a pixel. X 1 and Width 1 at 150 give 1 and 1, a
        ''' right edge of 2, while 2 scaled on its own is 3.
        ''' </summary>
        Public Shared Function OffsetRectangleForZoom(ByVal rc As Rectangle, _
                                                ByVal iFactor As Int32) As Rectangle
            If iFactor = 100 Then
                Return rc
            End If
            Dim rcPlus As New Rectangle()
            rcPlus.X = OffsetValueForZoom(rc.X, iFactor)
            rcPlus.Y = OffsetValueForZoom(rc.Y, iFactor)
            rcPlus.Width = OffsetValueForZoom(rc.Width, iFactor)
            rcPlus.Height = OffsetValueForZoom(rc.Height, iFactor)
            Return rcPlus
        End Function
        Public Shared Function OffsetPointForZoom(ByVal p As Point, _
                                            ByVal iFactor As Int32) As Point
            If iFactor = 100 Then
                Return p
            End If
            Dim pPlus As New Point()
            pPlus.X = OffsetValueForZoom(p.X, iFactor)
            pPlus.Y = OffsetValueForZoom(p.Y, iFactor)
            Return pPlus
        End Function
        Public Shared Function OffsetPointForZoom(ByVal x As Int32, ByVal y As Int32, _
                                            ByVal iFactor As Int32) As Point
            Dim pPlus As New Point()
            If (iFactor = 100) Then
                pPlus.X = x
                pPlus.Y = y
                Return pPlus
            End If
            pPlus.X = OffsetValueForZoom(x, iFactor)
            pPlus.Y = OffsetValueForZoom(y, iFactor)
            Return pPlus
        End Function
        ''' <summary>
        ''' Regardless of how large the iZoomFactor is, this function returns
        ''' the value for 100% zoom. So normally you call this after you give
        ''' the zoom factor already expanded. But make sure to give the
        ''' return factor of this function to the orig value is returned.
        ''' </summary>
        ''' <param name="iVal"></param>
        ''' <param name="iZoomFactor"></param>
        ''' <returns></returns>
        ''' <remarks>when converting to smscale, pass a minus value =-100*EDMSstretch
        ''' where EDMSstretch_SM =         !stretchBegin& + !stretchEnd& + 100 
        ''' (((((((((return a minus value))))))))))</remarks>
        Public Shared Function OffsetValueForZoom(ByVal iVal As Int32, _
                              ByVal iFactor As Int32) As Int32
            ' Factor is a percentage whose sign picks the direction: positive enlarges, negative
            ' shrinks, and plus or minus 100 leaves the value as is. Fix truncates the result
            ' toward zero. Example: 50 at 200 gives 50 + 50 * 100 / 100 = 100, and 100 at -200
            ' gives 100 * 100 / 200 = 50.
            If Math.Abs(iFactor) = 100 Then
                Return iVal
            End If

            Dim fVal As Single = iVal
            Dim fOffset As Single = 0.0F
            ' A round trip can lose a pixel. 75 at 150 gives 112.5, truncated to 112, and 112 at
            ' -150 gives 74.67, truncated to 74, not 75. A factor of 0 takes the enlarge branch
            ' with an offset of -fVal, so every value maps to 0.
            If iFactor < 0 Then
                fVal = 100 * fVal / Math.Abs(iFactor)
            Else
                fOffset = fVal * (Math.Abs(iFactor) - 100) / 100
                fVal += fOffset
            End If
            Return CInt(Fix(fVal))
        End Function
#End Region
    End Class
End Namespace
