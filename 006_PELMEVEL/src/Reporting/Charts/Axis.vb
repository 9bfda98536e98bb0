' Holds the five points that place a chart axis: an origin, plus two points each for the X and Y
' directions. Each property getter returns its stored point. Each setter copies the incoming X and
' Y into its own field. InitializeMembers sets all five points to (0, 0).
Imports PELMEVEL.GraphicsEngine

Namespace Reporting.Charts

    Friend Class Axis

#Region " Class Member Declarations "
        '''<exclude/>
        Protected m_O As PointF
        '''<exclude/>
        Protected m_X1 As PointF
        '''<exclude/>
        Protected m_X2 As PointF
        '''<exclude/>
        Protected m_Y1 As PointF
        '''<exclude/>
        Protected m_Y2 As PointF
#End Region


        '''<exclude/>
        Public Property Origin() As PointF
            Get
                Return m_O
            End Get
            Set(ByVal Value As PointF)
                ' The setter copies the two coordinates one at a time into the existing field. The
                ' same pattern is used for X1, X2, Y1 and Y2.
                m_O.X = Value.X
                m_O.Y = Value.Y
            End Set
        End Property

        '''<exclude/>
        Public Property X1() As PointF
            Get
                Return m_X1
            End Get
            Set(ByVal Value As PointF)
                m_X1.X = Value.X
                m_X1.Y = Value.Y
            End Set
        End Property

        '''<exclude/>
        Public Property X2() As PointF
            Get
                Return m_X2
            End Get
            Set(ByVal Value As PointF)
                m_X2.X = Value.X
                m_X2.Y = Value.Y
            End Set
        End Property

        '''<exclude/>
        Public Property Y1() As PointF
            Get
                Return m_Y1
            End Get
            Set(ByVal Value As PointF)
                m_Y1.X = Value.X
                m_Y1.Y = Value.Y
            End Set
        End Property

        '''<exclude/>
        Public Property Y2() As PointF
            Get
                Return m_Y2
            End Get
            Set(ByVal Value As PointF)
                m_Y2.X = Value.X
                m_Y2.Y = Value.Y
            End Set
        End Property

        ''' <summary>
        ''' Calling this wipes out any positions set through the properties, since it sets every
        ''' point back to (0, 0).
        ''' </summary>
        Private Sub InitializeMembers()
            m_O = New PointF(0, 0)
            m_X1 = New PointF(0, 0)
            m_X2 = New PointF(0, 0)
            m_Y1 = New PointF(0, 0)
            m_Y2 = New PointF(0, 0)
        End Sub

    End Class

End Namespace
