Option Explicit On

Imports System.Drawing.Design
Imports System.Drawing.Drawing2D

Namespace Reporting.Charts

    Friend Partial Class TickerSpace
        Implements IComparable

        ''' <summary>
        ''' The spacing itself; CompareTo orders entries by this value alone.
        ''' </summary>
        Private m_dValue As Double

        Friend Sub New()
        End Sub

        Friend Sub New(ByVal dValue As Double)
            m_dValue = dValue
        End Sub

        Friend Property Value() As Double
            Get
                Return m_dValue
            End Get
            Set(ByVal Value As Double)
                m_dValue = Value
            End Set
        End Property

        ''' <summary>
        ''' Orders by Value for ArrayList.Sort and BinarySearch in TickerSpaceCollection. Any
        ''' argument that is not a TickerSpace, Nothing included, raises ArgumentException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf obj Is TickerSpace Then
                Dim obTickerSpace As TickerSpace = TryCast(obj, TickerSpace)
                Return m_dValue.CompareTo(obTickerSpace.Value)
            End If
            Throw New ArgumentException("object is not a ticker space")
        End Function

    End Class
End Namespace
