Namespace TemplateManagement

    ''' <summary>
    ''' Node paths of the template XML, relative to the node they are read from; the same element
    ''' names the Create*Node methods write.
    ''' </summary>
    Friend NotInheritable Class TemplateDocumentStructure
        Friend Const TemplateDocumentTraceInfo As String = "OcrTemplateDocument"
        Friend Const DocumentPropertiesPath As String = "documentproperties"
        Friend Const FieldRegionCollectionPath As String = "ocrfieldregions"
        Friend Const FieldRegionPath As String = "ocrfieldregion"
        Friend Const TableRegionCollectionPath As String = "ocrtableregions"
        Friend Const TableRegionPath As String = "ocrtableregion"
        Friend Const ImageRegionCollectionPath As String = "ocrimageregions"
        Friend Const ImageRegionPath As String = "ocrimageregion"
        Friend Const KeyFieldsCollection As String = "templatekeyfields"
        Friend Const KeyFieldPath As String = "templatekeyfield"
        Friend Const RegionPropertiesPath As String = "ocrregionproperties"
        Friend Const RegionLocationPath As String = "ocrregionlocation"
        Friend Const TableRegionPropertiesPath As String = "ocrregionproperties"
        Friend Const TableRegionLocationPath As String = "ocrregionlocation"
    End Class

End Namespace
