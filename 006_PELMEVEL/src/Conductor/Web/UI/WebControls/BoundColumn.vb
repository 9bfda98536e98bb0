' Describes how one column of an HTML table is drawn and keeps such columns in a typed list.
' BoundColumnCollection wraps CollectionBase's inner list so callers add, index and search
' BoundColumn objects without casting. Each BoundColumn holds width, CSS class, header text, data
' field and a sortable flag. Render emits one td cell, taking its width and class from these
' settings, around a div that carries the data field name and a placeholder dash.
Imports PELMEVEL
Imports System
Imports System.Collections
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel


Namespace Global.Conductor.Web.UI.WebControls

    ''' <summary>
    ''' A strong type collection of BoundColumn objects
    ''' </summary>

    Public Class BoundColumnCollection
        Inherits CollectionBase

        Sub New()

        End Sub
        ''' <summary>
        ''' Duplicates are kept as separate entries, and IndexOf then reports the first one.
        ''' </summary>
        Public Sub Add(ByVal boundColumn As BoundColumn)
            List.Add(boundColumn)
        End Sub
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As BoundColumn
            Get
                ' The cast is needed because the inner list holds Object; an index outside 0 to
                ' Count-1 throws from that list.
                Return CType(Me.List(nIndex), BoundColumn)
            End Get
        End Property
        ''' <summary>
        ''' Returns the index of the given column.  If it's not
        ''' found the function returns -1
        ''' </summary>
        Public Function IndexOf(ByVal boundColumn As BoundColumn) As Integer
            ' BoundColumn does not override Equals, so the match is by reference: a different
            ' column with identical settings is not found and gives -1.
            Return List.IndexOf(boundColumn)
        End Function
    End Class

    ''' <summary>
    ''' BoundColumn represents the render behavior of a column within a table
    ''' </summary>
    ''' <remarks>Its a bit of a misnomer as this isn't bound to data.</remarks>

    <ToolboxItem(False), _
      PersistenceMode(PersistenceMode.InnerDefaultProperty)> _
    Public Class BoundColumn

        'Instance Variables

        Private _width As Unit = Unit.Empty
        Private _dataField As String
        ''' <summary>
        ''' Starts True to agree with the DefaultValue(True) attribute, which lets the designer skip
        ''' persisting an unchanged value.
        ''' </summary>
        Private _sortable As Boolean = True
        Private _headerText As String
        Private _cssClass As String

        <DefaultValue(""), _
           Category("Appearance"), _
           Description("The CSS Class name applied to this column")> _
        Public Property CssClass() As String
            Get
                Return _cssClass
            End Get
            Set(ByVal Value As String)
                _cssClass = Value
            End Set
        End Property

        <Category("Behaviour"), _
           Description("Wheter the column is sortable"), _
           DefaultValue(True)> _
        Public Property Sortable() As Boolean
            Get
                Return _sortable
            End Get
            Set(ByVal Value As Boolean)
                _sortable = Value
            End Set
        End Property
        <Category("Layout"), _
           Description("Width of the column"), _
           DefaultValue(GetType(Unit), "")> _
        Overridable Public Property Width() As Unit
            Get
                Return _width
            End Get
            Set(ByVal Value As Unit)
                _width = Value
            End Set
        End Property

        <DefaultValue(""), _
           Category("Appearance"), _
           Description("Text displayed in the header section of the column")> _
        Public Property HeaderText() As String
            Get
                Return _headerText
            End Get
            Set(ByVal Value As String)
                _headerText = Value
            End Set
        End Property
        <DefaultValue(""), _
           Category("Data"), _
           Description("The name of the field to bind to the BoundColumn.")> _
        Public Property DataField() As String
            Get
                Return _dataField
            End Get
            Set(ByVal value As String)
                _dataField = value
            End Set
        End Property

        'Instance Methods
        Public Overridable Sub Render(ByVal writer As HtmlTextWriter)
            Dim columnWidth As Unit = Me.Width
            ' An empty Unit writes no width at all; for example, Width set to Unit.Pixel(120)
            ' writes width="120px".
            If Not (columnWidth.IsEmpty) Then
                writer.AddAttribute("width", Me.Width.ToString)
            End If
            ' Under VB string comparison a Nothing CssClass equals String.Empty, so an unset class
            ' also skips the attribute.
            If Me.CssClass <> String.Empty Then
                writer.AddAttribute("class", Me.CssClass)
            End If
            ' HtmlTextWriter attaches queued attributes to the next tag opened, so width and class
            ' land on the td, while dataFld, added after it, lands on the div.
            writer.RenderBeginTag("td")
            writer.AddAttribute("dataFld", Me.DataField)
            writer.RenderBeginTag("div")
            writer.Write("-")
            ' Closes the div, then the td, in reverse order of opening.
            writer.RenderEndTag()
            writer.RenderEndTag()
        End Sub


        Sub New()
        End Sub


    End Class

End Namespace
