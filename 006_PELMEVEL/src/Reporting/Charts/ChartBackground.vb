' Chart element with no settings or behaviour of its own beyond what it inherits; its constructor
' does nothing.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports System.Drawing.Imaging

Imports PELMEVEL.GraphicsEngine
Imports PELMEVEL.Reporting.Charts.Collections

Namespace Reporting.Charts
	Public Class ChartBackground
		Inherits ChartElement

		Public Sub New()
		End Sub
	End Class

End Namespace
