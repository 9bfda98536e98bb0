' A trainer table owns a typed collection of columns. LoadFromDocument fills it from the table
' regions of a template document by looking up each region column by name in the InvoiceFieldMgr
' column catalog and adding what Clone returns for the match.
Imports PELMEVEL.Lib
Imports PELMEVEL.Common
Imports PELMEVEL.Engine
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.DAL

Namespace TrainerLib

Public Class TrainerTable
    Inherits TrainerObject


#Region " Private Vars "

    Private m_Columns As New TrainerColumnCollection

#End Region

#Region " Properties "

    Public ReadOnly Property Columns() As TrainerColumnCollection
        Get
            Return m_Columns
        End Get
    End Property

#End Region

#Region " Methods "
    ''' <summary>
    ''' Name and ID are overwritten for each table region, so after several regions they hold the
    ''' last region's name. Columns accumulate across regions without clearing existing ones, and
    ''' region columns whose names are missing from the catalog are skipped.
    ''' </summary>
    Friend Sub LoadFromDocument(ByVal obDoc As OcrTemplateDocument, ByVal _obTrainerFldMgr As InvoiceFieldMgr)
        Dim obRegion As OcrTemplateTableRegion
        For Each obRegion In obDoc.TableRegions
            Name = obRegion.TemplateRegionProperties.Name
            ID = obRegion.TemplateRegionProperties.Name
            For Each obColRgn As OcrTemplateColumnRegion In obRegion.ColumnRegions
                Dim obTrColumnField As TrainerColumn = CType(_obTrainerFldMgr.Table.Columns.FindByName(obColRgn.RegionField.Name), TrainerColumn)
                If (obTrColumnField IsNot Nothing) Then
                    Me.Columns.Add(obTrColumnField.Clone)
                End If
            Next
        Next
    End Sub

#End Region

End Class

''' <summary>
''' The constructor is Friend, so only this assembly creates the collection, and the typed Add
''' accepts only TrainerColumn items.
''' </summary>
Public Class TrainerColumnCollection
    Inherits TrainerObjectCollection

#Region "Constructors"
    Friend Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Forwards to the base Add and returns the index it reports.
    ''' </summary>
    Public Overloads Function Add(ByVal ic As TrainerColumn) As Integer
        Return MyBase.Add(ic)
    End Function
#End Region

End Class

End Namespace
