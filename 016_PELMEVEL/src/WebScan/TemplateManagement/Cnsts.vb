Namespace WebScan.TemplateManagement
    ''' <summary>
    ''' Node names of the template XML, as the Save side writes them, and the trace category of the
    ''' load steps.
    ''' </summary>
    Friend NotInheritable Class Cnsts
        Friend Const NodeOcrTemplate_TemplateProperties As String = "documentproperties"
        Friend Const NodeOcrFieldRegions As String = "ocrfieldregions"
        Friend Const NodeOcrFieldRegion As String = "ocrfieldregion"
        Friend Const NodeOcrTableRegions As String = "ocrtableregions"
        Friend Const NodeOcrTableRegion As String = "ocrtableregion"
        Friend Const NodeOcrImageRegions As String = "ocrimageregions"
        Friend Const NodeOcrImageRegion As String = "ocrimageregion"
        Friend Const NodeOcrKeyFields As String = "templatekeyfields"
        Friend Const NodeOcrKeyField As String = "templatekeyfield"
        Friend Const NodeOcrRegionProperties As String = "ocrregionproperties"
        Friend Const NodeOcrRegionLocation As String = "ocrregionlocation"
        Friend Const DiagInfoLevel As String = "INFO"
    End Class
End Namespace
