' Abstract base for template region lists: subclasses decide the XML shape, while this class
' supplies lookup, removal, Contains and IndexOf by name. Every lookup here compares region names
' ignoring case under the invariant culture, so regions are identified by name rather than by
' instance. Add and Insert store whatever they are given.
Option Explicit On
Option Strict On

Imports System.Xml

Namespace TemplateManagement
    Public MustInherit Class OcrTemplateRegionCollection
        Inherits System.Collections.CollectionBase

        Public MustOverride Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode

        Public Function FindTemplateRegion(ByVal strRegionFieldName As String) As OcrTemplateRegion
            For Each obRgn As OcrTemplateRegion In Me.List
                ' Returns the first region whose name matches ignoring case, or Nothing when none
                ' does; Find simply forwards here.
                If String.Compare(obRgn.TemplateRegionProperties.Name, strRegionFieldName, True, Globalization.CultureInfo.InvariantCulture) = 0 Then Return obRgn
            Next

            ' Not found
            Return Nothing
        End Function

        ''' <summary>
        ''' The typed loop casts every item, so the list must hold only table regions, or an
        ''' InvalidCastException is thrown. The same holds for column regions in the next finder.
        ''' </summary>
        Public Function FindTemplateTableRegion(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
            For Each obRgn As OcrTemplateTableRegion In Me.List
                If String.Compare(obRgn.TemplateRegionProperties.Name, strRegionFieldName, True, Globalization.CultureInfo.InvariantCulture) = 0 Then Return obRgn
            Next

            ' Not found
            Return Nothing
        End Function

        Public Function FindTemplateColumnRegion(ByVal strFieldName As String) As OcrTemplateColumnRegion
            For Each obRgn As OcrTemplateColumnRegion In Me.List
                If String.Compare(obRgn.TemplateRegionProperties.Name, strFieldName, True, Globalization.CultureInfo.InvariantCulture) = 0 Then Return obRgn
            Next

            ' Not found
            Return Nothing
        End Function

        Public Function Find(ByVal strRegionFieldName As String) As OcrTemplateRegion
            Return FindTemplateRegion(strRegionFieldName)
        End Function

        ''' <summary>
        ''' Returns one entry per region in list order, each taken from that region's location.
        ''' </summary>
        Public Function GetRegionRectangles() As ArrayList
            Dim obRects As New ArrayList
            For Each obRegion As OcrTemplateRegion In Me.List
                obRects.Add(obRegion.RegionLocation.GetRegionRectangle)
            Next

            Return obRects
        End Function

        ' Summary:
        '   Is the collection read only?
        ' Returns:
        '   true if the Collection is read only; otherwise, false.
        Public ReadOnly Property IsReadOnly() As Boolean
            Get
                Return Me.List.IsReadOnly
            End Get
        End Property

        ' Region at the specified index
        Default Public Property Item(ByVal index As Integer) As OcrTemplateRegion
            Get
                Return CType(List(index), OcrTemplateRegion)
            End Get
            Set(ByVal Value As OcrTemplateRegion)
                List(index) = Value
            End Set
        End Property

        Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateRegion)
            Me.List.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Finds the first region with the same name, but if the exact instance passed is also
        ''' stored, that instance is removed instead. For example, if the list holds A named Total,
        ''' Remove of B named total removes A; an unknown name removes nothing.
        ''' </summary>
        Public Sub Remove(ByVal value As OcrTemplateRegion)
            ' Check if a region with this name exists
            Dim obFound As OcrTemplateRegion = Me.Find(value.TemplateRegionProperties.Name)
            If Not obFound Is Nothing Then
                If List.Contains(value) Then obFound = value
                List.Remove(obFound)
            End If
        End Sub

        ''' <summary>
        ''' Returns True on the first name match; if the loop ends without one, the function returns
        ''' False, Boolean's default.
        ''' </summary>
        Public Function Contains(ByVal value As OcrTemplateRegion) As Boolean
            For Each obRegion As OcrTemplateRegion In Me.List
                If String.Compare(obRegion.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return True
                End If
            Next
        End Function

        Public Function IndexOf(ByVal value As OcrTemplateRegion) As Integer
            ' Starts at -1 and increments before the test, so the first item gets index 0. With
            ' Date and Total stored, a region named TOTAL gives 1, and no match gives -1.
            Dim iCount As Integer = -1
            For Each obRegion As OcrTemplateRegion In Me.List
                iCount += 1
                If String.Compare(obRegion.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return iCount
                End If
            Next

            Return -1
        End Function


        ''' <summary>
        ''' No name check is made here; the image region collection adds one in its own overload.
        ''' </summary>
        Public Overloads Function Add(ByVal value As OcrTemplateRegion) As Integer
            Return MyBase.List.Add(value)
        End Function

        ' Does the Collection have a fixed number of elements?
        Public ReadOnly Property IsFixedSize() As Boolean
            Get
                Return List.IsFixedSize
            End Get
        End Property

        ' Is access to the collection synchronized?
        Public ReadOnly Property IsSynchronized() As Boolean
            Get
                Return List.IsSynchronized
            End Get
        End Property

        Public Overloads Sub CopyTo(ByVal array As Array, ByVal index As Integer)
        End Sub

        ' Root object of collection
        Public ReadOnly Property SyncRoot() As Object
            Get
                Return List.SyncRoot
            End Get
        End Property

    End Class
End Namespace
