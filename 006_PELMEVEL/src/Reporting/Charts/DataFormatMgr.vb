' Declares an empty DataFormatMgr class in the Reporting.Charts namespace; it has no members or
' behavior of its own.
Namespace Reporting.Charts

Public Class DataFormatMgr

End Class

End Namespace
