' Fills a trainer table from an OCR template document. Each template column region is matched by
' field name against the columns the field manager's table already holds, and the Clone of every
' match is added. Columns from all table regions collect into one list.
Imports PELMEVEL.WebScan.TemplateManagement
Imports PELMEVEL.WebScan.OcrResults

Namespace TrainerLib
Public Class TrainerTable
    Inherits TrainerObject

    Private m_Columns As New TrainerColumnCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public ReadOnly Property Columns() As TrainerColumnCollection
        Get
            Return Me.m_Columns
        End Get
    End Property


    Friend Sub LoadFromDocument(ByVal obDoc As OcrTemplateDocument, ByVal _obTrainerFldMgr As InvoiceFieldMgr)
        Dim ocrTable As OcrTemplateTableRegion
        Dim obTemp As TrainerColumn
        For Each ocrTable In obDoc.TableRegions
            ' These are rewritten for each table region, so after the loop ID and Name hold the
            ' last region's name; with no table regions they keep their previous values.
            ID = ocrTable.TemplateRegionProperties.Name
            Name = ocrTable.TemplateRegionProperties.Name
            For Each obColRgn As OcrTemplateColumnRegion In ocrTable.ColumnRegions
                obTemp = DirectCast(_obTrainerFldMgr.Table.Columns.FindByName(obColRgn.RegionField.Name), TrainerColumn)
                ' Column regions whose field name FindByName cannot resolve are skipped without
                ' error.
                If Not obTemp Is Nothing Then
                    Me.m_Columns.Add(obTemp.Clone)
                End If
                ' end of if not null
            Next ' foreach trainer field in template

        Next
    End Sub
End Class
End Namespace
