' Keeps the named fields of an OcrEngineDocProcessingResults in step with extraction: callers add
' or overwrite a field, update its value and location, remove it, or read it back, each by name.
' Every method first looks the name up with obResults.Fields.Find and acts on what comes back, so
' names act as keys and AddResultField never adds a second field under a name already present. The
' shorter overloads of AddResultField and UpdateResultField fill in a page number, an empty
' rectangle and a not-suspect flag, then hand off to the longest overload, which does the work.
Option Explicit On
Imports PELMEVEL.OcrResults
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Lib


Namespace DocumentLib
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
'class : OcrDocFieldMgr
'
'**Description:
'Class containing the functions used to populate the processing
'results object, with all the found values.
'The functions in this class contain most of the logic used to
'extract the data from the OCRed data of the document.
'
'**Functions:
'AddResultField
'
'UpdateResultField
'
'DeleteResultField
'
'GetResultField
'
'GetResultFieldValue
'
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Class OcrDocFieldMgr


        '**************************************************************************
        '*  Method:     AddResultField                                            *
        '*  Called from: ProcessDoc                                               *
        '*  Purpose: Add extracted fields with values to the precessing results   *
        '**************************************************************************

        Friend Sub AddResultField(ByVal sFldName As String, ByVal iFieldDataType As OcrEngineResultFieldDataType, ByVal sValue As String, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults)
            AddResultField(sFldName, 0, iFieldDataType, sValue, Nothing, False, iSuspectPercentage, obResults)
        End Sub

        Friend Sub AddResultField(ByVal sFldName As String, ByVal iFieldDataType As OcrEngineResultFieldDataType, ByVal sValue As String, ByVal rcFld As Rectangle, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults)
            AddResultField(sFldName, 0, iFieldDataType, sValue, rcFld, False, iSuspectPercentage, obResults)
        End Sub

        Friend Sub AddResultField(ByVal sFldName As String, ByVal iPageNumber As Integer, ByVal iFieldDataType As OcrEngineResultFieldDataType, ByVal sValue As String, ByVal rcFld As Rectangle, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults)
            AddResultField(sFldName, iPageNumber, iFieldDataType, sValue, rcFld, False, iSuspectPercentage, obResults)
        End Sub
        'Used to add a single value field
        Friend Sub AddResultField(ByVal sFldName As String, ByVal iPageNumber As Integer, ByVal iFieldDataType As OcrEngineResultFieldDataType, ByVal sValue As String, ByVal rcFld As Rectangle, ByVal bIsSuspect As Boolean, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults)
            Dim ResultField As OcrEngineResultField

            ResultField = obResults.Fields.Find(sFldName)

            ' When the name already exists, every property of the found field is overwritten with
            ' the new arguments, DataType included, and Exit Sub skips the Add below; for example,
            ' adding "Total" twice leaves one "Total" field holding the second call's value.
            If ResultField <> Nothing Then
                ResultField.IsSuspect = bIsSuspect
                ResultField.PageNumber = iPageNumber
                ResultField.Name = sFldName
                ResultField.Value = sValue
                ResultField.DataType = iFieldDataType
                ResultField.OCRSuspectPercentage = iSuspectPercentage
                ResultField.ResultRectangle = rcFld
                Exit Sub
            Else
                ' Only a name that Find did not match gets a new field, which then falls through
                ' to the Add below.
                ResultField = New OcrEngineResultField
                ResultField.IsSuspect = bIsSuspect
                ResultField.PageNumber = iPageNumber
                ResultField.Name = sFldName
                ResultField.Value = sValue
                ResultField.DataType = iFieldDataType
                ResultField.OCRSuspectPercentage = iSuspectPercentage
                ResultField.ResultRectangle = rcFld
            End If

            obResults.Fields.Add(ResultField)

        End Sub
        '***************************************************************************
        '*  Method:     UpdateResultField                                          *
        '*  Called from: ProcessDoc                                                *
        '*  Purpose: Updates an extracted field value in the precessing results    *
        '***************************************************************************

        Friend Function UpdateResultField(ByVal sFldName As String, ByVal sValue As String, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults) As Boolean
            Return UpdateResultField(sFldName, 0, sValue, Nothing, False, iSuspectPercentage, obResults)
        End Function

        Friend Function UpdateResultField(ByVal sFldName As String, ByVal iPageNUmber As Integer, ByVal sValue As String, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults) As Boolean
            Return UpdateResultField(sFldName, iPageNUmber, sValue, Nothing, False, iSuspectPercentage, obResults)
        End Function
        Friend Function UpdateResultField(ByVal sFldName As String, ByVal iPageNumber As Integer, ByVal sValue As String, ByVal rcFld As Rectangle, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults) As Boolean
            Return UpdateResultField(sFldName, iPageNumber, sValue, rcFld, False, iSuspectPercentage, obResults)
        End Function
        ''' <summary>
        ''' Unlike AddResultField, nothing is created when the name is missing: the function returns
        ''' False and obResults is left unchanged, while True means an existing field was changed.
        ''' The field keeps its stored DataType, and that stored type, not anything passed in,
        ''' decides whether sValue is treated as a number.
        ''' </summary>
        Friend Function UpdateResultField(ByVal sFldName As String, ByVal iPageNumber As Integer, ByVal sValue As String, ByVal rcFld As Rectangle, ByVal bSuspect As Boolean, ByVal iSuspectPercentage As Decimal, ByRef obResults As OcrEngineDocProcessingResults) As Boolean
            Dim ResultField As OcrEngineResultField
            Dim CalculationMgr As New OcrFieldMgr
            Dim dValue As Decimal

            ResultField = obResults.Fields.Find(sFldName)

            If ResultField <> Nothing Then

                Select Case ResultField.DataType
                    Case OcrEngineResultFieldDataType.CURRENCY, OcrEngineResultFieldDataType.NUMBER, OcrEngineResultFieldDataType.PERCENTAGE
                        ' Numeric fields store the Decimal that OcrFieldMgr.GetDecimalValue
                        ' returns for sValue, written back with Decimal.ToString, so the stored
                        ' text follows the current culture's formatting rather than the raw OCR
                        ' text.
                        dValue = CalculationMgr.GetDecimalValue(sValue)
                        ResultField.Value = dValue.ToString
                        ' An empty Rectangle, which is what the overloads pass as Nothing,
                        ' encloses the zero-size rectangle at the origin, so it leaves the stored
                        ' rectangle as it is; a rectangle whose area reaches the origin, such as
                        ' (0,0,100,20), is handled the same way.
                        If Not rcFld.Contains(New Rectangle()) Then
                            ResultField.ResultRectangle = rcFld
                        End If
                        ' Only -1 keeps the stored page; the shorter overloads pass 0, so a call
                        ' such as UpdateResultField(name, value, pct, results) moves the field to
                        ' page 0.
                        If iPageNumber <> -1 Then ResultField.PageNumber = iPageNumber
                        ' IsSuspect and OCRSuspectPercentage are always replaced, so overloads
                        ' without bSuspect clear any earlier suspect flag.
                        ResultField.IsSuspect = bSuspect
                        ResultField.OCRSuspectPercentage = iSuspectPercentage
                    Case Else
                        ' Non-numeric types keep sValue exactly as given; the rectangle, page and
                        ' suspect rules match the numeric branch.
                        ResultField.Value = sValue 'Assign the new value to the field.
                        If Not rcFld.Contains(New Rectangle()) Then
                            ResultField.ResultRectangle = rcFld
                        End If
                        If iPageNumber <> -1 Then ResultField.PageNumber = iPageNumber
                        ResultField.IsSuspect = bSuspect
                        ResultField.OCRSuspectPercentage = iSuspectPercentage
                End Select

                Return True
            End If
            Return False
        End Function


        '***************************************************************************
        '*  Method:     DeleteResultField                                          *
        '*  Called from: ProcessDoc                                                *
        '*  Purpose: Deletes a field="sFldName" from the precessing results        *
        '***************************************************************************
        Friend Sub DeleteResultField(ByVal sFldName As String, ByRef obResults As OcrEngineDocProcessingResults)
            Dim ResultField As OcrEngineResultField

            ResultField = obResults.Fields.Find(sFldName)

            ' Removing a name that is not present does nothing and raises no error.
            If ResultField <> Nothing Then
                obResults.Fields.Remove(ResultField)
            End If

        End Sub

        '***************************************************************************
        '*  Method:     GetResultField                                             *
        '*  Called from: ProcessDoc                                                *
        '*  Purpose: Returns a a field structure, given the field name             *
        '*           "sFldName", if it exists.                                     *
        '***************************************************************************
        Friend Function GetResultField(ByVal sFldName As String, ByVal obResults As OcrEngineDocProcessingResults) As OcrEngineResultField
            ' Returns whatever Find gives back, which may be Nothing, so callers must check before
            ' using the result.
            Return obResults.Fields.Find(sFldName)
        End Function

        '***************************************************************************
        '*  Method:     GetResultFieldvalue                                        *
        '*  Called from: ProcessDoc                                                *
        '*  Purpose: Returns the value of extracted field if the field "sFldName" *
        '*           exists                                                        *
        '***************************************************************************
        Friend Function GetResultFieldValue(ByVal sFldName As String, ByVal obResults As OcrEngineDocProcessingResults) As String
            Dim ResultField As OcrEngineResultField
            ResultField = obResults.Fields.Find(sFldName)

            If ResultField <> Nothing Then
                Return ResultField.Value
            End If

            ' A missing field yields an empty string, the same as a field whose value is empty, so
            ' use GetResultField when the two cases must be told apart.
            Return ""
        End Function

    End Class

End Namespace
