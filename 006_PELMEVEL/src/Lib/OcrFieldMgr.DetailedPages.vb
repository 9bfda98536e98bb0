Option Strict Off
Option Explicit On

Imports PELMEVEL.OcrResults
Imports PELMEVEL.Engine.Util
Imports PELMEVEL.Engine
Imports PELMEVEL.InvoiceLib

Namespace [Lib]

    Partial Public NotInheritable Class OcrFieldMgr
        Inherits OcrEngineFieldMgr

        ''' <summary>
        ''' Not used in RemoveDetailedPages.
        ''' </summary>
        Private Const MAX_AMOUNT As Decimal = 2000000D

#Region "Public Methods"

        ' Remove the detailed pages.
        Public Sub RemoveDetailedPages(ByVal oGlobals As OcrLibGlobals, ByRef docPages As OcrEngineDocumentPageCollection)
            Dim oMgr As New OcrFieldMgr
            Dim proc As New OcrEngineDB
            Dim bDetail As Boolean = False
            Dim bBLTitle As Boolean = False
            ' Any exception during the scan or the removal is swallowed, and docPages is left as
            ' it stands at that point.
            Try
                ' bBLTitle is true only when a title line also passes NotKeywordExist.
                If docPages.Count > 1 Then
                    ' Only the first page is searched for the transfer-form title, and the search
                    ' stops at the first line that qualifies.
                    For i As Integer = 0 To docPages.Item(0).Lines.Count - 1
                        bBLTitle = oMgr.HasKeyword(oGlobals, docPages.Item(0).Lines.Item(i), "Invoice Transfer Form") <> ""
                        If bBLTitle AndAlso Not proc.NotKeywordExist(oGlobals, "Invoice Transfer Form", CType(docPages.Item(0).Lines.Item(i), OcrEngineRecognizedObject).RecognizedText, False, True) Then
                            Exit For
                        End If
                        ' This reset stops a keyword line rejected by NotKeywordExist from
                        ' carrying over to the next line or past the loop.
                        bBLTitle = False
                    Next
                End If
                ' The first page is never removed, because the scan starts at index 1.
                For page As Integer = 1 To docPages.Count - 1
                    For i As Integer = 0 To docPages.Item(page).Lines.Count - 1
                        ' With a transfer-form title on the first page, page 1 counts as detail at
                        ' once, so every page after the first is removed.
                        If bBLTitle Then
                            bDetail = True
                            Exit For
                        Else
                            bDetail = oMgr.HasKeyword(oGlobals, docPages.Item(page).Lines.Item(i), "Detail Page") <> ""
                            If bDetail OrElse i > 15 Then
                                Exit For
                            End If
                        End If
                    Next
                    If bDetail Then
                        ' Cuts this page and all after it. For example, 5 pages with detail at
                        ' index 2 leave 2.
                        Do
                            docPages.RemoveAt(page)
                        Loop While docPages.Count > page
                        ' No pages remain past this index, so the outer loop has nothing left to
                        ' scan.
                        Exit For
                    End If
                Next
            Catch

            End Try
        End Sub

#End Region

    End Class


End Namespace
