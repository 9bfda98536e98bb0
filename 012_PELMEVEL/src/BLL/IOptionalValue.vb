' Formattable value exposing its raw object and whether it is database null.
Namespace BLL

Public Interface IOptionalValue
    Inherits IFormattable

    ReadOnly Property IsDBNull() As Boolean
    ReadOnly Property Value() As Object
End Interface

End Namespace
