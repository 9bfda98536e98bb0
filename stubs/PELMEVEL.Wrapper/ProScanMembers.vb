' Stand-in (PELMEVEL.Wrapper): the members part 004 reads beside those 006 uses: the licence token's expiry
' and unit counts, and the image file a recognised page came from.
Namespace Wrapper
    Partial Public Class LicenseField
        Public Property ExpirationDay As Integer
        Public Property ExpirationMonth As Integer
        Public Property ExpirationYear As Integer
        Public Property UnitsPerPeriod As Integer
        Public Property RemainingUnits As Integer
    End Class
End Namespace

Namespace OcrResults
    Partial Public Class OcrEngineDocumentPage
        ''' <summary>The image file of the page.</summary>
        Public Property FileName As String = ""
    End Class
End Namespace
