' Defines ZAxis as a CartesianAxis subclass with no members of its own.
Namespace Reporting.Charts
Public Class ZAxis
    Inherits CartesianAxis
End Class
End Namespace
