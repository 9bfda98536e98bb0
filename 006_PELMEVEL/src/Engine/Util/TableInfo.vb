Namespace Engine.Util

    ''' <summary>A table line, column or row of the page viewer: its rectangle; a row holds its cells.</summary>
    Public Class LineInfo
        Public Rect As System.Drawing.Rectangle
    End Class

    Public Class ColumnInfo
        Public Rect As System.Drawing.Rectangle
    End Class

    Public Class CellInfo
        Public Rect As System.Drawing.Rectangle
    End Class

    Public Class RowInfo
        Public Rect As System.Drawing.Rectangle
        Public Cell() As CellInfo = New CellInfo() {}
    End Class

End Namespace
