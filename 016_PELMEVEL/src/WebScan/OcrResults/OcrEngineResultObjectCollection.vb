' Abstract base for named result collections: Find scans the assembly-visible list in order and
' returns the first item whose Name matches ignoring case under invariant rules, or Nothing when
' none does.
Option Strict On
Option Explicit On

Imports System.Collections
Imports System.Globalization

Namespace WebScan.OcrResults
Public MustInherit Class OcrEngineResultObjectCollection

    Friend m_obList As ArrayList = New ArrayList

    Public Function Find(ByVal ObjectName As String) As OcrEngineResultObject

        Dim o As OcrEngineResultObject

        For Each obItem As Object In m_obList
            o = CType(obItem, OcrEngineResultObject)

            If (String.Compare(o.Name, ObjectName, True, CultureInfo.InvariantCulture) = 0) Then
                Return o
            End If
        Next

        Return Nothing
    End Function

End Class
End Namespace
