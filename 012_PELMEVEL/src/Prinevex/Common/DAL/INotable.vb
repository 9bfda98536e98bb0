' Contract for objects that can have a negation added through AddNot.
Option Explicit On
Option Strict On

Imports PELMEVEL
Namespace Global.Prinevex.Common.DAL

    Public Interface INotable
        Sub AddNot()
    End Interface

End Namespace
