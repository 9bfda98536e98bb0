' Kinds of table join, each stored in a single byte.
Namespace DAL

    Public Enum JoinTypes As Byte
        Inner
        Left
        Right
        Full
    End Enum

End Namespace
