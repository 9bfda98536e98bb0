' Defines two event-argument classes that carry one value from the raiser to handlers: one wraps a
' DrawingTable and the other a Point. Each stores its value in the constructor and exposes it
' read-only.
Imports PELMEVEL.Lib.Document
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Imports PELMEVEL.Lib.Drawing

Namespace [Lib].Controls

#Region "Delete table event arguments"
    Public Class SaveTableEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only in the constructor, so handlers see the table the raiser passed and cannot swap
        ''' it for another.
        ''' </summary>
        Private m_Table As DrawingTable

        Public Sub New(ByVal obTable As DrawingTable)
            m_Table = obTable
        End Sub

        Public ReadOnly Property Table() As DrawingTable
            Get
                Return m_Table
            End Get
        End Property
    End Class
#End Region

#Region "Delete Field Event Argument"
    ''' <summary>
    ''' This arguments is to find out wildcard length, Similar to the OCRPage.GetFieldRectByPoint function.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class GetFieldRectByPointEventArgs
        Inherits EventArgs

#Region "Member Declarations"
        Private m_Location As Point
#End Region

#Region "Properties"
        Public Sub New(ByVal loc As Point)
            m_Location = loc
        End Sub

        Public ReadOnly Property Location() As Point
            Get
                Return m_Location
            End Get
        End Property
#End Region
    End Class
#End Region

End Namespace
