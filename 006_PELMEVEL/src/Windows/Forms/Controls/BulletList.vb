Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Collections.Specialized

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Imports System.Windows.Forms

Namespace Windows.Forms.Controls

''' <summary>
''' A label-derived control that allows the display of a bulleted string of items
''' </summary>
Public Class BulletList
    Inherits Label

    ''' <summary>
    ''' Items is read-only. The designer serialises the collection's content, so items entered at
    ''' design time are saved with the form.
    ''' </summary>
    Private _items As New StringCollection()
    Private _bulletCharacter As Char = "•"c

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A collection of items to appear with a bullet
    ''' </summary>
    <Description("A collection of items to appear with a bullet")> _
        <Category("Appearance")> _
        <Editor("System.Windows.Forms.Design.StringCollectionEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing")> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        <Browsable(True)> _
    Public Overridable ReadOnly Property Items() As StringCollection
        Get
            Return _items
        End Get
    End Property

    ''' <summary>
    ''' Gets/Sets the character that will be displayed before each bulleted item
    ''' </summary>
    <Category("Appearance")> _
        <Description("Gets/Sets the character that will be displayed before each bulleted item")> _
        <Browsable(True)> _
        <DefaultValue("•"c)> _
    Public Overridable Property BulletCharacter() As Char
        Get
            Return _bulletCharacter
        End Get
        Set(ByVal newBulletCharacter As Char)
            _bulletCharacter = newBulletCharacter
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Draws the text and items/bullets if the text component is set
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim currentBoxPoint As New PointF(0, 0)

        ' The base OnPaint is never called, so the Label's alignment settings are not applied. The
        ' text is always drawn from the top-left corner.
        Using brush As Brush = New SolidBrush(ForeColor)
            'Draw the string with a generic typographic (to remove leading spaces)
            Dim format As StringFormat = StringFormat.GenericTypographic
            'Measure the string size for the next point
            Dim textSize As SizeF = g.MeasureString(Text, Font)

            g.DrawString(Text, Font, brush, currentBoxPoint, format)

            Dim bulletText As String
            For Each item As String In _items
                bulletText = BulletCharacter & " " & item
                ' Each item goes below the previous line by that line's measured height. The first
                ' item is placed below the height of Text.
                currentBoxPoint.Y += textSize.Height
                textSize = g.MeasureString(bulletText, Font)
                Trace.WriteLine(currentBoxPoint.ToString())
                g.DrawString(bulletText, Font, brush, currentBoxPoint, format)
            Next

        End Using
    End Sub
End Class

End Namespace
