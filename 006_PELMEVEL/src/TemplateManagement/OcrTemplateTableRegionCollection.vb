Imports System.Xml

Namespace TemplateManagement
''' <summary>
''' Regions are kept in insertion order in the inherited list, and the name-based lookups below scan
''' it from the start and stop at the first name match.
''' </summary>
Public Class OcrTemplateTableRegionCollection
    Inherits CollectionBase
    ''' <summary>
    ''' The element belongs to obXmlDoc but is not attached to it; the caller must insert it.
    ''' Regions that return Nothing are left out.
    ''' </summary>
    Public Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode
        Dim obXmlTable As XmlElement
        Dim obCurrentTemplateRegionXmlNode As XmlNode
        Dim obCurrentTemplateTableRegion As OcrTemplateTableRegion

        ' With an empty collection this still returns a bare wrapper element, never Nothing.
        obXmlTable = obXmlDoc.CreateElement("ocrtableregions")
        For Each obCurrentTemplateTableRegion In List()
            ' Each region builds its node from the same obXmlDoc because AppendChild throws for a
            ' node owned by another document, so the caller's document must be passed through
            ' rather than a new one.
            obCurrentTemplateRegionXmlNode = obCurrentTemplateTableRegion.CreateXmlNode(obXmlDoc)
            If Not (obCurrentTemplateRegionXmlNode Is Nothing) Then
                obXmlTable.AppendChild(obCurrentTemplateRegionXmlNode)
            End If
        Next
        Return obXmlTable
    End Function
    Public Function FindTemplateRegion(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
        Dim obOcrTemplateTableRegion As OcrTemplateTableRegion

        For Each objTemplateRegilon As Object In List()
            obOcrTemplateTableRegion = CType(objTemplateRegilon, OcrTemplateTableRegion)
            ' Names match case-insensitively with the invariant culture, and the first match wins.
            If (String.Compare(obOcrTemplateTableRegion.TemplateRegionProperties.Name, strRegionFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
                Return obOcrTemplateTableRegion
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the same name rule as FindTemplateRegion: case-insensitive with the invariant culture,
    ''' the earliest match returned, and Nothing when no region has the name.
    ''' </summary>
    Public Function FindTemplateTableRegion(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
        Dim obOcrTemplateTableRegion As OcrTemplateTableRegion

        For Each objTemplateRegilon As Object In List()
            obOcrTemplateTableRegion = CType(objTemplateRegilon, OcrTemplateTableRegion)
            If (String.Compare(obOcrTemplateTableRegion.TemplateRegionProperties.Name, strRegionFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
                Return obOcrTemplateTableRegion
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Each item is cast to OcrTemplateColumnRegion before its name is compared, and Nothing is
    ''' returned when no name matches.
    ''' </summary>
    Public Function FindTemplateColumnRegion(ByVal strFieldName As String) As OcrTemplateColumnRegion
        Dim obOcrTemplateColumnRegion As OcrTemplateColumnRegion

        For Each objTemplateRegilon As Object In List()
            obOcrTemplateColumnRegion = CType(objTemplateRegilon, OcrTemplateColumnRegion)
            If (String.Compare(obOcrTemplateColumnRegion.TemplateRegionProperties.Name, strFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
                Return obOcrTemplateColumnRegion
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same result as FindTemplateRegion. Remove relies on it for its by-name fallback.
    ''' </summary>
    Public Function Find(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
        Return Me.FindTemplateRegion(strRegionFieldName)
    End Function
    Public Function GetRegionRectangles() As ArrayList
        ' An empty collection yields an empty ArrayList. The list is untyped, so callers cast each
        ' element back to the rectangle type.
        Dim obRectangles As ArrayList = New ArrayList()

        ' Rectangles come back in list order, one per region.
        For Each obTemplateRegion As OcrTemplateTableRegion In List()
            obRectangles.Add(obTemplateRegion.RegionLocation.GetRegionRectangle())
        Next
        Return obRectangles
    End Function
    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            ' This and the other state properties report the inherited list's own values
            ' unchanged.
            Return List.IsReadOnly
        End Get
    End Property
    Default Public Property Item(ByVal index As Integer) As OcrTemplateTableRegion
        Get
            ' An index outside 0 to Count - 1 makes the inherited list throw
            ' ArgumentOutOfRangeException.
            Return CType(List(index), OcrTemplateTableRegion)
        End Get
        Set(ByVal Value As OcrTemplateTableRegion)
            List(index) = Value
        End Set
    End Property
    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateTableRegion)
        List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As OcrTemplateTableRegion)
        Dim obOrcTemplateTable As OcrTemplateTableRegion
        ' The name lookup runs first. If value itself is in the list, it is removed by reference;
        ' otherwise the earliest region with an equal name goes. Example: the list holds A named
        ' "Total" and value is a separate instance named "TOTAL", so Contains fails, Find returns
        ' A, and A is removed. With no match, nothing changes.
        obOrcTemplateTable = Me.Find(value.TemplateRegionProperties.Name)
        If List.Contains(value) Then
            List.Remove(value)
        ElseIf Not obOrcTemplateTable Is Nothing Then
            List.Remove(obOrcTemplateTable)
        End If
    End Sub
    Public Function Contains(ByVal value As OcrTemplateTableRegion) As Boolean
        Dim obOcrTemplateTableRegion As OcrTemplateTableRegion

        ' Matching is by name, not reference, so a different instance with the same name counts as
        ' contained.
        For Each objTemplateRegilon As Object In List()
            obOcrTemplateTableRegion = CType(objTemplateRegilon, OcrTemplateTableRegion)
            If (String.Compare(obOcrTemplateTableRegion.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
                Return True
            End If
        Next
        ' Reached on an empty collection or when no stored name equals value's name.
        Return False
    End Function
    Public Function IndexOf(ByVal value As OcrTemplateTableRegion) As Integer
        ' Starts at -1 so that the first item yields index 0 after the increment.
        Dim iIndex As Integer = -1
        Dim obOcrTemplateTableRegion As OcrTemplateTableRegion

        ' Example: with regions named Header and Total, a value named "total" moves iIndex to 0,
        ' then 1, and returns 1.
        For Each objTemplateRegilon As Object In List()
            iIndex += 1
            obOcrTemplateTableRegion = CType(objTemplateRegilon, OcrTemplateTableRegion)
            If (String.Compare(obOcrTemplateTableRegion.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
                Return iIndex
            End If
        Next
        ' -1 is the same not-found value that IList.IndexOf uses.
        Return -1
    End Function
    ''' <summary>
    ''' Duplicate names are accepted here. Lookups by name then return only the earliest one.
    ''' </summary>
    Public Function Add(ByVal value As OcrTemplateTableRegion) As Integer
        ' The returned index is the new item's position, equal to Count - 1 after the call.
        Return List.Add(value)
    End Function
    Public ReadOnly Property IsFixedSize() As Boolean
        Get
            Return List.IsFixedSize
        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean
        Get
            Return List.IsSynchronized
        End Get
    End Property
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer)

    End Sub
    Public ReadOnly Property SyncRoot() As Object
        Get
            Return List.SyncRoot
        End Get
    End Property
End Class
End Namespace
