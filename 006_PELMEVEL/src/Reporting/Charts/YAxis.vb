Namespace Reporting.Charts

    ''' <summary>
    ''' The yaxis
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
    Public Class YAxis
        Inherits CartesianAxis

        ''' <summary>
        ''' Ctor sets the axis label to Y
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Runs after the base constructor, so "Y" replaces any label text the base sets.
            Me.Label.Text = "Y"
        End Sub
    End Class

End Namespace
