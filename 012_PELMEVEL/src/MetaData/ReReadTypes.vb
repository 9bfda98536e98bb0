' When a record is read again after saving: never, after insert, after update, or both.
Namespace MetaData

Public Enum ReReadTypes
    None
    AfterInsert
    AfterUpdate
    AfterInsertAndUpdate
End Enum

End Namespace
