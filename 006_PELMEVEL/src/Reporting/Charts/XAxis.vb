Namespace Reporting.Charts

    ''' <summary>
    ''' The xaxis
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
    Public Class XAxis
        Inherits CartesianAxis

        ''' <summary>
        ''' Ctor sets the axis label to X
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Runs after the base constructor, so "X" replaces any label text the base sets.
            Me.Label.Text = "X"
        End Sub

    End Class
End Namespace
