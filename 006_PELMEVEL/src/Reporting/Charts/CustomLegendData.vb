Imports System.ComponentModel
Imports System.Web.UI
Imports PELMEVEL.Reporting.Charts.Collections

Namespace Reporting.Charts

    ''' <summary>
    ''' Stores 2 strings - A qualifier and a value - a legend 
    ''' </summary>
    <Serializable(), _
    TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class LegendValuePair

        '''<exclude />
        ''' <summary>
        ''' The qualifier to a value
        ''' </summary>
        Friend m_strValueQualifier As String

        '''<exclude />
        ''' <summary>
        ''' The description of a value
        ''' </summary>
        Friend m_strValueDescription As String


        Public Sub New()
        End Sub
        ''' <summary>
        ''' Values are stored as given. Only Add on CustomLegendData rejects empty strings.
        ''' </summary>
        Public Sub New(ByVal strQualifier As String, ByVal strDesc As String)

            m_strValueQualifier = strQualifier
            m_strValueDescription = strDesc

        End Sub


        ''' <summary>
        ''' The qualifier to a value
        ''' </summary>
        Public Property ValueQualifier() As String
            Get
                Return m_strValueQualifier
            End Get
            Set(ByVal Value As String)
                m_strValueQualifier = Value
            End Set
        End Property

        ''' <summary>
        ''' The description of a value
        ''' </summary>
        Public Property ValueDescription() As String
            Get
                Return m_strValueDescription
            End Get
            Set(ByVal Value As String)
                m_strValueDescription = Value
            End Set
        End Property
        ''' <summary>
        ''' Pairs are equal when both strings match ignoring case. Nothing equals only Nothing, not
        ''' an empty string. A subclass instance never equals a base pair because the runtime types
        ''' must match.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
                Return False
            Else
                If Not String.Compare(m_strValueQualifier, CType(obj, LegendValuePair).ValueQualifier, True) = 0 Then
                    Return False
                End If
                If Not String.Compare(m_strValueDescription, CType(obj, LegendValuePair).ValueDescription, True) = 0 Then
                    Return False
                End If
            End If
            Return True
        End Function

    End Class

    ''' <summary>
    ''' The  container class for custom data used to create legends
    ''' </summary>
    <Serializable(), _
    TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class CustomLegendData

        ''' <summary>
        ''' A collection of names and values for the legends to be drawn
        ''' </summary>
        Private m_LegendsData As CustomLegendDataCollection

        '''<exclude />
        Friend m_fMaxQualifierWidth As Single

        '''<exclude />
        Friend m_fMaxDescriptionWidth As Single

        '''<exclude />
        Friend Sub New()
            ' Both widths start at zero and are not changed in this class.
            m_fMaxQualifierWidth = 0
            m_fMaxDescriptionWidth = 0

            m_LegendsData = New CustomLegendDataCollection()
        End Sub

        ''' <summary>
        ''' Clear all data for the legends
        ''' </summary>
        Public Sub Clear()
            m_LegendsData.Clear()
        End Sub

        ''' <summary>
        ''' Get the number of qualifier-value pairs for the legends
        ''' </summary>
        <Browsable(False), _
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return m_LegendsData.Count
            End Get
        End Property

        ''' <summary>
        ''' Get the legend qualifiers and descriptions
        ''' </summary>
        <Browsable(True), _
        PersistenceMode(PersistenceMode.InnerProperty), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
        NotifyParentProperty(True)> _
        Public ReadOnly Property CustomData() As CustomLegendDataCollection
            Get
                Return m_LegendsData
            End Get
        End Property

        ''' <summary>
        ''' Add qualifiers and values for legends used
        ''' </summary>
        ''' <param name="strQualifier"></param>
        ''' <param name="strDescription"></param>
        Public Sub Add(ByVal strQualifier As String, ByVal strDescription As String)

            ' Empty strings are rejected. Duplicates are not, so the same pair can be added more
            ' than once.
            If (strQualifier.Length = 0) Then
                Throw New ArgumentException("Legend Qualifier value not specified", "Qualifier")
            End If

            If (strDescription.Length = 0) Then
                Throw New ArgumentException("Legend Description value not specified", "Description")
            End If

            Dim obLegendValue As New LegendValuePair
            obLegendValue.ValueQualifier = strQualifier
            obLegendValue.ValueDescription = strDescription

            ' Pairs are kept in insertion order. IndexOf matches compare ignoring case, so for
            ' duplicates the first occurrence wins.
            m_LegendsData.Add(obLegendValue)
        End Sub
    End Class
End Namespace
