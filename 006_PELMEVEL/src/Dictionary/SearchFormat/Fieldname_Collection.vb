' Groups search formats by field name, each name mapping to a Format_Collection of SFormat
' entries. Add creates a name's collection on first use and appends to it, FindFormat returns an
' array copy, and Dispose empties and removes each entry.
Imports PELMEVEL
Namespace Global.Dictionary.SearchFormat
    Friend Class Fieldname_Collection
        Inherits System.Collections.Generic.Dictionary(Of String, Format_Collection)
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Keys is copied to an array first because removing entries while enumerating the live
            ' key collection would throw.
            For Each key As String In Keys.ToArray()
                MyBase.Item(key).Clear()
                Remove(key)
            Next
        End Sub
        ''' <summary>
        ''' Kiểm tra xem fieldname trong Search với giá trị có hợp lệ hay không
        ''' </summary>
        Public Function FindFormat(ByVal fieldname As String) As SFormat()
            ' Only the lookup key is lowercased, so a name stored by Add with capitals is not
            ' found here. A missing name returns Nothing rather than an empty array.
            fieldname = fieldname.ToLower
            Dim v As Format_Collection
            If MyBase.TryGetValue(fieldname, v) Then
                Return v.ToArray
            End If
            Return Nothing
        End Function
        Public Shadows Sub Add(ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean, ByVal sort As String)
            Dim c As Format_Collection
            If Not MyBase.TryGetValue(fieldname, c) Then
                c = New Format_Collection
                MyBase.Add(fieldname, c)
            End If
            c.Add(New SFormat(format, isNumeric, sort))
        End Sub
    End Class
End Namespace
