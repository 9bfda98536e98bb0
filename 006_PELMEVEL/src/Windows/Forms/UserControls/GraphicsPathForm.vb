Namespace Windows.Forms.UserControls
	Partial Public Class GraphicsPathForm


#Region " Private variables"

		Private m_obBorderStyle As Pen
		''' <summary>
		''' BorderColor starts as Color.Empty and the Border pen starts as Nothing. The two are
		''' stored independently, so setting BorderColor does not recolour the pen, nor the other
		''' way round.
		''' </summary>
		Private m_obBorderColor As Color

#End Region


#Region " Constructor"

		Public Sub New()
			MyBase.New()

			'This call is required by the Windows Form Designer.
			InitializeComponent()

		End Sub

#End Region


#Region " Public Properties - the border fields "

		Public Property Border() As Pen

			Get
				Return m_obBorderStyle
			End Get
			Set(ByVal Value As Pen)
				m_obBorderStyle = Value
			End Set
		End Property

		Public Property BorderColor() As Color
			Get
				Return m_obBorderColor
			End Get
			Set(ByVal Value As Color)
				m_obBorderColor = Value
			End Set
		End Property

#End Region

	End Class
End Namespace
