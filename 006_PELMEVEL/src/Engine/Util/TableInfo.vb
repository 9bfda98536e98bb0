Namespace Engine.Util

    ''' <summary>Position of a table line, column or row on the page (held by the page viewer).</summary>
    Public Class LineInfo
        Public Rectangle As System.Drawing.Rectangle
    End Class

    Public Class ColumnInfo
        Public Rectangle As System.Drawing.Rectangle
    End Class

    Public Class RowInfo
        Public Rectangle As System.Drawing.Rectangle
    End Class

End Namespace
