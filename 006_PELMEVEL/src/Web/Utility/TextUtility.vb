' Turns an identifier into readable text by replacing underscores with spaces and inserting a
' space before each capital that follows a non-capital, so "OrderDate_id" becomes "Order Date id"
' while "ABCValue" stays unchanged.
Namespace Web.Utility

  Public Class TextUtility

    Public Shared Function NameToDescription(ByVal name As String) As String
      Dim s As String = name.Replace("_"c, " "c)

      Dim n As Integer = 1
      While n < s.Length
        If s(n) >= "A"c AndAlso s(n) <= "Z"c Then
          If s(n - 1) < "A"c OrElse s(n - 1) > "Z"c Then
            s = s.Insert(n, " ")
            n = n + 2
          End If
        End If
        n = n + 1
      End While

      Return s
    End Function

  End Class
End Namespace
