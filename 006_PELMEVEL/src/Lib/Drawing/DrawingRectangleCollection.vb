' From 016 WebScan/Lib/Drawing/DrawingRectangleCollection.vb (the class 006 lacks).
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Drawing

Namespace [Lib].Drawing
#Region "DrawingRectangleCollection"

    ''' <summary>
    ''' This collection contains the list of displayed rectangles. They are attached
    ''' to a given DocumentPage within a given Document object.
    ''' </summary>
    Public Class DrawingRectangleCollection
        Inherits DrawingObjectCollection

#Region "Properties"
        ''' <summary>
        ''' DirectCast throws InvalidCastException if a non-rectangle reached the list through the
        ''' IList or base-class members.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As DrawingRectangle
            Get
                Return DirectCast(m_Objects(index), DrawingRectangle)
            End Get
            Set(ByVal Value As DrawingRectangle)
                m_Objects(index) = Value
            End Set
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Chosen only when the argument is typed DrawingRectangle. An argument typed DrawingObject
        ''' goes to the base Add and skips this id check.
        ''' </summary>
        Public Overloads Function Add(ByVal ob As DrawingRectangle) As Integer
            If ob.ObjectId Is Nothing OrElse String.Empty = ob.ObjectId Then
                Throw New ArgumentException("No id assigned to this rectangle", "DrawingRectangle")
            End If
            Return MyBase.Add(ob)
        End Function
#End Region

#Region "Constructor"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region
    End Class
#End Region
End Namespace
