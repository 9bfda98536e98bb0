Imports PELMEVEL.Wrapper.Defines

Namespace InvoiceLib
Partial Friend Class InvoiceFreeform
    ' Language of the document the amounts and totals are checked for; trace category of the checks.
    Private m_obLanguage As DocumentLanguage
    Private m_sMessage As String = "InvoiceFreeform"

    Friend Sub New(ByVal obLanguage As DocumentLanguage)
        m_obLanguage = obLanguage
    End Sub
End Class

Partial Friend Class InvoiceFreeformTable
    ' Language of the document whose table lines are read.
    Private m_obLanguage As DocumentLanguage

    Friend Sub New(ByVal obLanguage As DocumentLanguage)
        m_obLanguage = obLanguage
    End Sub
End Class
End Namespace
