' Keeps the template's field and table definitions in two collections, created once and exposed
' read-only, and answers name lookups over them. Both lookups are case-insensitive linear scans.
Namespace WebScan.TemplateManagement
	Public Class OcrTemplateFieldsMgr
		Private m_obFields As OcrTemplateFieldCollection
		Private m_obTables As OcrTemplateTableCollection

		Public Sub New()
			MyBase.New()
			m_obFields = New OcrTemplateFieldCollection
			m_obTables = New OcrTemplateTableCollection
		End Sub

		Public ReadOnly Property Fields() As OcrTemplateFieldCollection
			Get
				Return m_obFields
			End Get
		End Property

		Public ReadOnly Property Tables() As OcrTemplateTableCollection
			Get
				Return m_obTables
			End Get
		End Property

		''' <summary>
		''' Searches the columns of every table, so a name is found whichever table owns it. The
		''' result is False when there are no tables or no columns.
		''' </summary>
		Public Function ContainsColumn(ByVal strColName As String) As Boolean
			Dim obTable As OcrTemplateTable
			For Each obTable In m_obTables
				Dim obCol As OcrTemplateColumn
				For Each obCol In obTable.Columns
					If String.Compare(obCol.Name, strColName, True) = 0 Then
						Return True
					End If
				Next
			Next
			Return False
		End Function

		''' <summary>
		''' Compares names ignoring case, so "Total" and "TOTAL" count as the same field.
		''' </summary>
		Public Function ContainsField(ByVal strFldName As String) As Boolean
			Dim obField As OcrTemplateField
			For Each obField In m_obFields
				If String.Compare(obField.Name, strFldName, True) = 0 Then
					Return True
				End If
			Next
			Return False
		End Function
	End Class
End Namespace
