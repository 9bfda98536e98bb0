' Lists the database products the business layer can distinguish between.
Imports PELMEVEL.MetaData

Namespace BLL

Public Enum DatabaseType
    MSSql
    MSAccess
    Oracle
    MySql
    DB2
End Enum

End Namespace
