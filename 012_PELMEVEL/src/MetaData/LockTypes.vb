' Locking strategies a record can use, with None as the default.
Namespace MetaData

Public Enum LockTypes
    None
    Timestamp
    Optimistic
End Enum

End Namespace
