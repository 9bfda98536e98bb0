' Holds the background image settings for a chart element: the image file path, which is checked
' for existence when set, and where the image is placed, which defaults to Center. The expandable
' converter shows both settings as sub-properties in a property grid.
Imports System.IO

Namespace Reporting.Charts
''' <summary>
''' Bitmap background-image properties for objects like chart, legend, plot, etc.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class BackgroundImage
    Public Sub New()
        m_ImagePosition = PELMEVEL.Reporting.Charts.ImagePosition.Center
    End Sub
    Private m_strImageFile As String
    Public Property ImageFile() As String
        Get
            Return m_strImageFile
        End Get
        Set(ByVal Value As String)
            ' File.Exists also returns False for Nothing or an empty path, so those throw as well
            ' and the previous value stays in place.
            If File.Exists(Value) = False Then
                Throw New FileNotFoundException("Background image file does not exist", "ImageFile")
            End If
            m_strImageFile = Value
        End Set
    End Property

	Private m_ImagePosition As ImagePosition
    Public Property ImagePosition() As ImagePosition
		Get
			Return m_ImagePosition
		End Get
		Set(ByVal Value As ImagePosition)
			m_ImagePosition = Value
		End Set
    End Property

End Class

End Namespace
