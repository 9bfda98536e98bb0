' Holds the color settings for chart members. These are a gradient switch, a gradient factor, a
' gradient type and a linear mode, plus an editable collection of color values. A separate list of
' twenty preferred colors is filled once by the constructor, so every new instance starts with its
' own copy in the same order. The color values and preferred colors start empty or full on
' construction, while the color names collection is only set from outside.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Collections.Specialized
Imports System.Web.UI
Namespace Reporting.Charts
	''' <summary>
	''' This contains color information array for chart members
	''' </summary>
	<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
	  Public Class ChartColors

#Region "Member variables"
		''' <summary>
		''' Defaults to 25; the setter stores any Short unchanged, including zero and negative
		''' values.
		''' </summary>
		Private m_sGradientFactor As Short = 25
		Private m_bUseGradientColors As Boolean = False
		''' <summary>
		''' Linear by default and reachable only inside the assembly, because its property is
		''' Friend.
		''' </summary>
		Private m_GradientType As GRADIENT_TYPE = GRADIENT_TYPE.LINEAR
		''' <summary>
		''' Vertical by default; exposed publicly through the LinearGradientMode property.
		''' </summary>
		Private m_LGMode As LinearGradientMode = LinearGradientMode.Vertical
		''' <summary>
		''' Has no initializer, so it is Nothing on a new instance until ColorNames is assigned.
		''' </summary>
		Friend m_collColorNames As StringCollection
		''' <summary>
		''' Created with the object and never replaced, because ColorValues is read-only; callers
		''' change colors by editing this collection.
		''' </summary>
		Friend m_arrColors As ColorCollection = New ColorCollection()
		''' <summary>
		''' Filled only by InitializePreferredColors, so its contents depend on the constructor
		''' having run.
		''' </summary>
		Friend m_arrPreferredColors As ColorCollection = New ColorCollection()
#End Region
		Public Sub New()
            ' Runs once per instance, so repeated construction never appends the preferred colors
            ' twice to the same list.
            InitializePreferredColors()
		End Sub

#Region "Public properties"
        ''' <summary>
        ''' Specifies whether you want to use gradient colors
        ''' </summary>
        ''' <remarks>Set to false by default</remarks>
        Public Property UseGradientColors() As Boolean
            Get
                Return m_bUseGradientColors
            End Get
            Set(ByVal Value As Boolean)
                m_bUseGradientColors = Value
            End Set
        End Property
        ''' <summary>
        ''' Gradient factor 
        ''' </summary>
		<DescriptionAttribute("Gradient factor to use for creating gradient color from main color")> _
		Public Property GradientFactor() As Short
			Get
				Return (m_sGradientFactor)
			End Get
			Set(ByVal Value As Short)
				m_sGradientFactor = Value
			End Set
		End Property
        ''' <summary>
        ''' Set of names which are used to specify particular color
        ''' </summary>
		<Browsable(False)> _
	Public Property ColorNames() As StringCollection
			Get
				Return m_collColorNames
			End Get
			Set(ByVal Value As StringCollection)
				m_collColorNames = Value
			End Set
		End Property
        ''' <summary>
        ''' Arrays of value which specifies colors which are used when 
        ''' creating/arranging chart islands
        ''' </summary>
		<Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentProperty(True)> _
		Public ReadOnly Property ColorValues() As ColorCollection
			Get
				' Returns the live collection rather than a copy. The designer attributes make the
				' serializer write its contents, and web markup persists it as a nested element.
				Return m_arrColors
			End Get
		End Property
        ''' <summary>
        ''' Set the gradient type
        ''' </summary>
		Friend Property GradientType() As GRADIENT_TYPE
			Get
				Return m_GradientType
			End Get
			Set(ByVal Value As GRADIENT_TYPE)
				m_GradientType = Value
			End Set
		End Property

		<DescriptionAttribute("Linear gradient mode type")> _
		Public Property LinearGradientMode() As LinearGradientMode
			Get
				Return m_LGMode
			End Get
			Set(ByVal Value As LinearGradientMode)
				m_LGMode = Value
			End Set
		End Property
#End Region

#Region "Color scheme initialization members"
        '''' <summary>
        '''' Initializes preferred colors
        '''' </summary>
		Private Sub InitializePreferredColors()
			' Order sets the index of each entry: Blue is index 0 and MediumBlue, the last added,
			' is index 19.
			m_arrPreferredColors.Add(New DalmerenColor(Color.Blue))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Red))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Yellow))
			m_arrPreferredColors.Add(New DalmerenColor(Color.DarkGreen))
			m_arrPreferredColors.Add(New DalmerenColor(Color.DarkBlue))
			m_arrPreferredColors.Add(New DalmerenColor(Color.DeepPink))
			m_arrPreferredColors.Add(New DalmerenColor(Color.DarkRed))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Orange))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Purple))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Maroon))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Crimson))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Olive))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Navy))
			m_arrPreferredColors.Add(New DalmerenColor(Color.OrangeRed))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Gold))

			m_arrPreferredColors.Add(New DalmerenColor(Color.DarkMagenta))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Indigo))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Teal))
			m_arrPreferredColors.Add(New DalmerenColor(Color.Lime))
			m_arrPreferredColors.Add(New DalmerenColor(Color.MediumBlue))
		End Sub

#End Region

	End Class
End Namespace
