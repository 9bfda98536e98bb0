' Stand-in (PELMEVEL.Wrapper): small support types of the engine layer (document file list, licence info,
' engine exceptions, processing event args, result description names, ZIP through SharpZipLib).
Imports PELMEVEL.OcrResults

Namespace Wrapper

    Public Class DocFileInfo
        Public Property ID As String = ""
        Public Property FileName As String = ""
        Public Property PageCount As Integer
    End Class

    Public Class DocFileInfoCollection
        Inherits List(Of DocFileInfo)
    End Class

    ''' <summary>Licence information of one engine token.</summary>
    Public Class LicenseField
        Public Property SerialNumber As String = ""
        Public Property IsActivated As Boolean
    End Class

    Public Class LicenseFieldCollection
        Inherits List(Of LicenseField)
    End Class

    Public Class OcrEngineNotInitializedException
        Inherits ApplicationException
        Public Sub New(ByVal sMessage As String)
            MyBase.New(sMessage)
        End Sub
    End Class

    Public Class OcrEngineImageReadException
        Inherits ApplicationException
        Public Sub New(ByVal sMessage As String)
            MyBase.New(sMessage)
        End Sub
    End Class

    Public Class OcrEngineRecognitionException
        Inherits ApplicationException
        Public Sub New(ByVal sMessage As String)
            MyBase.New(sMessage)
        End Sub
    End Class

    Public Class OcrEngineTemplateMissingException
        Inherits ApplicationException
        Public Sub New(ByVal sMessage As String)
            MyBase.New(sMessage)
        End Sub
    End Class

    ''' <summary>Progress ("Process") and result ("Result") of one document of CreateFRDigitalDocuments.</summary>
    Public Class OcrFRProcessingEventArgs
        Inherits EventArgs
        Public Property TypeAction As String = ""
        Public Property RecognizedPagesCount As Integer
        Public Property PagesCount As Integer
        Public Property DocumentPages As OcrEngineDocumentPageCollection
        Public Property ID As String = ""
        Public Property FileName As String = ""
        Public Property ErrorMessage As String = ""
    End Class

    ''' <summary>Names of the result fields the engine layer describes.</summary>
    Public Class ResultDescriptionFields
        Public Const ExtraPageCase As String = "ExtraPageCase"
    End Class

    Public Class OcrEngineDocumentCollection
        Inherits List(Of OcrEngineDocumentPageCollection)
    End Class

    Public Class SharpZip
        Public Shared Sub UnZipFile(ByVal sZipFile As String, ByVal sTargetFolder As String)
            Dim oZip As New ICSharpCode.SharpZipLib.Zip.FastZip()
            oZip.ExtractZip(sZipFile, sTargetFolder, Nothing)
        End Sub
        Public Shared Sub ZipFolder(ByVal sFolder As String, ByVal sZipFile As String)
            Dim oZip As New ICSharpCode.SharpZipLib.Zip.FastZip()
            oZip.CreateZip(sZipFile, sFolder, True, Nothing)
        End Sub
    End Class

    ''' <summary>
    ''' Shared state of the engine layer. ActivateLicense is the engines' licence check: there is no
    ''' licence server here, so it always refuses.
    ''' </summary>
    Public Class OcrWrapperGlobals
        Public Shared g_bActivated As Boolean
        Public Shared g_strOcrTempPath As String = ""

        Public Shared Function ActivateLicense(ByVal sLicKey As String) As Boolean
            Return ActivateLicense(sLicKey, False)
        End Function

        Public Shared Function ActivateLicense(ByVal sLicKey As String, ByVal bTrialVersion As Boolean) As Boolean
            g_bActivated = False
            Return False
        End Function
    End Class

End Namespace
