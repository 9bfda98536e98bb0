' Ordered Field list that the translator's parse methods walk to create child pairs.
Imports System.Collections.ObjectModel

Namespace Wrapper.eBank.Shared.FixedPatternFileProcessor
Public Class FieldCollection
    Inherits Collection(Of Field)

End Class
End Namespace
