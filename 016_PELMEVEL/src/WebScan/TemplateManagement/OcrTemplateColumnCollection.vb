' Extends the base template object collection with column-specific operations: a typed Add,
' counting anchor columns, checking whether a named column is an anchor, and finding a column by
' name. Each loop walks the inherited m_Objects list and casts every element to OcrTemplateColumn.
Namespace WebScan.TemplateManagement

    Public Class OcrTemplateColumnCollection
        Inherits OcrTemplateObjectCollection
        Public Overloads Function Add(ByVal oc As OcrTemplateColumn) As Integer
            Return MyBase.Add(oc)
        End Function

        Public Function GetAnchorColumnCount() As Integer
            Dim returnValue As Integer = 0
            For Each ocrColumn As OcrTemplateColumn In m_Objects
                If ocrColumn.IsAnchor Then
                    returnValue = returnValue + 1
                End If
            Next
            Return returnValue
        End Function

        ''' <summary>
        ''' Name matching ignores case and stops at the first match, so later entries with a
        ''' duplicate name never decide the result; an unknown name gives False.
        ''' </summary>
        Public Function IsAnchorColumn(ByVal strColumn As String) As Boolean
            For Each ocrColumn As OcrTemplateColumn In m_Objects
                If String.Compare(ocrColumn.Name, strColumn, True) = 0 Then
                    If (ocrColumn.IsAnchor = True) Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Next
            Return False
        End Function

        Public Function Find(ByVal strColumnName As String) As OcrTemplateColumn
            For Each ocrColumn As OcrTemplateColumn In m_Objects
                If String.Compare(ocrColumn.Name, strColumnName, True) = 0 Then
                    Return ocrColumn
                End If
            Next
            Return Nothing
        End Function

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
