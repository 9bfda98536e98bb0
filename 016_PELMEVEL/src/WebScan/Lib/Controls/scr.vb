Namespace WebScan.Lib.Controls
    ''' <summary>
    ''' Action codes ScrollPictureBox hands its owner in ContextMenuEventArgs.ActionCode; the owner
    ''' adds the menu item each one asks for.
    ''' </summary>
    Public NotInheritable Class scr
        Public Const ADD_COLUMN As String = "ADD_COLUMN"
        Public Const SAVE_COLUMN As String = "SAVE_COLUMN"
        Public Const DELETE_FIELD As String = "DELETE_FIELD"
        Public Const MULTI_COLUMN As String = "MULTI_COLUMN"
        Public Const OPTAIN_FIELD_OR_TABLE As String = "OPTAIN_FIELD_OR_TABLE"
        Public Const ADD_TABLE As String = "ADD_TABLE"
        Public Const CREATE_FIELD_1 As String = "CREATE_FIELD_1"
        Public Const CREATE_FIELD_2 As String = "CREATE_FIELD_2"
        Public Const SUBDATA_CREATE_FIELD_1 As String = "SUBDATA_CREATE_FIELD_1"
        Public Const SUBDATA_CREATE_FIELD_2 As String = "SUBDATA_CREATE_FIELD_2"
        Public Const CREATE_COLUMN_1 As String = "CREATE_COLUMN_1"
        Public Const CREATE_COLUMN_2 As String = "CREATE_COLUMN_2"
    End Class
End Namespace
