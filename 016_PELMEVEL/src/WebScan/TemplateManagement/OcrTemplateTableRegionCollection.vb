' Typed list of table regions built directly on CollectionBase, with name lookups, XML output and
' region rectangles. Lookups, Contains and IndexOf compare TemplateRegionProperties.Name ignoring
' case under the invariant culture and return the first match, so a region is identified by its
' name rather than by reference. Add and Insert accept duplicate names, and when duplicates exist
' only the first one is ever found by name.
Namespace WebScan.TemplateManagement

	Public Class OcrTemplateTableRegionCollection
		Inherits System.Collections.CollectionBase
		''' <summary>
		''' Items whose node is Nothing are skipped. An element is returned even when the list is
		''' empty.
		''' </summary>
		Public Function CreateXmlNode(ByVal obXmlDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
			Dim nodeTableRegions As System.Xml.XmlElement = obXmlDoc.CreateElement("ocrtableregions")

			For Each trn As OcrTemplateTableRegion In MyBase.List
				Dim tn As System.Xml.XmlNode = trn.CreateXmlNode(obXmlDoc)
				If Not tn Is Nothing Then
					nodeTableRegions.AppendChild(tn)
				End If
			Next
			Return nodeTableRegions
		End Function

		''' <summary>
		''' Returns Nothing when no name matches.
		''' </summary>
		Public Function FindTemplateRegion(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
			Dim r As OcrTemplateTableRegion
			For Each tr As Object In MyBase.List
				r = CType(tr, OcrTemplateTableRegion)
				If String.Compare(r.TemplateRegionProperties.Name, strRegionFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
					Return r
				End If
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Performs the same search as FindTemplateRegion.
		''' </summary>
		Public Function FindTemplateTableRegion(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
			Dim r As OcrTemplateTableRegion
			For Each tr As Object In MyBase.List
				r = CType(tr, OcrTemplateTableRegion)
				If String.Compare(r.TemplateRegionProperties.Name, strRegionFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
					Return r
				End If
			Next
			Return Nothing
		End Function

		Public Function FindTemplateColumnRegion(ByVal strFieldName As String) As OcrTemplateColumnRegion
			Dim r As OcrTemplateColumnRegion
			For Each tr As Object In MyBase.List
				r = CType(tr, OcrTemplateColumnRegion)
				If String.Compare(r.TemplateRegionProperties.Name, strFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
					Return r
				End If
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Find is the name the Remove method below relies on.
		''' </summary>
		Public Function Find(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
			Return FindTemplateRegion(strRegionFieldName)
		End Function

		''' <summary>
		''' Adds one rectangle per region, in list order.
		''' </summary>
		Public Function GetRegionRectangles() As System.Collections.ArrayList
			Dim rcRets As New System.Collections.ArrayList
			For Each r As OcrTemplateTableRegion In MyBase.List
				rcRets.Add(r.RegionLocation.GetRegionRectangle)
			Next
			Return rcRets
		End Function

		Public ReadOnly Property IsReadOnly() As Boolean
			Get
				Return MyBase.List.IsReadOnly
			End Get
		End Property

		Default Public Property Item(ByVal index As Integer) As OcrTemplateTableRegion
			Get
				Return CType(MyBase.List(index), OcrTemplateTableRegion)
			End Get
			Set(ByVal Value As OcrTemplateTableRegion)
				MyBase.List(index) = Value
			End Set
		End Property

		Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateTableRegion)
			MyBase.List.Insert(index, value)
		End Sub

		''' <summary>
		''' Example: the list holds A, named "Inv", and value is a different object B, named "INV",
		''' that is not in the list. Find returns A, List.Contains(B) is False, so A is removed. If
		''' B itself is in the list, B is removed even when an earlier region shares its name. If no
		''' region has the name, nothing happens.
		''' </summary>
		Public Shadows Sub Remove(ByVal value As OcrTemplateTableRegion)
			Dim obRgns As OcrTemplateTableRegion
			obRgns = Find(value.TemplateRegionProperties.Name)
			If Not obRgns Is Nothing Then
				If MyBase.List.Contains(value) Then obRgns = value
				MyBase.List.Remove(obRgns)
			End If
		End Sub

		''' <summary>
		''' Unlike List.Contains, this matches any region with the same name, not only the same
		''' object.
		''' </summary>
		Public Function Contains(ByVal value As OcrTemplateTableRegion) As Boolean
			Dim r As OcrTemplateTableRegion
			For Each tr As Object In MyBase.List
				r = CType(tr, OcrTemplateTableRegion)
				If String.Compare(r.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
					Return True
				End If
			Next
			Return False
		End Function

		''' <summary>
		''' The counter starts at -1, so the first item reports 0. The result is -1 when no name
		''' matches.
		''' </summary>
		Public Function IndexOf(ByVal value As OcrTemplateTableRegion) As Integer
			Dim iCount As Integer = -1
			For Each tr As Object In MyBase.List
				iCount = iCount + 1
				Dim r As OcrTemplateTableRegion = CType(tr, OcrTemplateTableRegion)
				If String.Compare(r.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
					Return iCount
				End If
			Next
			Return -1
		End Function

		''' <summary>
		''' No duplicate check is made here, unlike the image region collection.
		''' </summary>
		Public Function Add(ByVal value As OcrTemplateTableRegion) As Integer
			Return MyBase.List.Add(value)
		End Function

		Public ReadOnly Property IsFixedSize() As Boolean
			Get
				Return MyBase.List.IsFixedSize
			End Get
		End Property

		Public ReadOnly Property IsSynchronized() As Boolean
			Get
				Return MyBase.List.IsSynchronized
			End Get
		End Property

		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer)
		End Sub

		Public ReadOnly Property SyncRoot() As Object
			Get
				Return MyBase.List.SyncRoot
			End Get
		End Property

	End Class
End Namespace
