Option Compare Text

Namespace Wrapper.eBank.Shared
''' <summary>
''' With Option Compare Text, every Like match in this file is case-insensitive.
''' </summary>
Public Class MT940ToNVPTransformer

    ''' <summary>
    ''' Forward-only cursor into the current record's lines, shared by all config rows of that
    ''' record.
    ''' </summary>
    Private mCurrentPosition As Integer

    'Input param
    'MT940Records (and also lines) - this is what will be used to create the hierarchy 
    'the configuration would list what to export and also : the Names of the print parents - either by levels or by known patterns 

    'Output param
    'Actually a nameValuePair Hierarchy based on the document

    Public Function Transform(ByVal mt940Records As MT940RecordCollection, ByVal configuration As MT940Configuration) As NVP.NameValuePair
        Dim currentIndex As Integer = 0
        Dim currentRecord As NVP.NameValuePair
        Dim realData As MT940Record
        Dim tempNVP As NVP.NameValuePair
        Dim tempData As Object

        currentIndex = 1 ' record

        tempNVP = New NVP.NameValuePair(configuration.MainName)

        ' For each mt940Record 
        For Each realData In mt940Records
            currentIndex = currentIndex + 1 'increase the current index
            currentRecord = New NVP.NameValuePair(configuration.RecordName)
            ' Reset so that each record is searched from its first line.
            mCurrentPosition = 0

            ' For each row in configuration (rows can have different Names - ConfigRow.Name)
            For Each tempData In configuration.ConfigRows

                If TypeOf tempData Is RowInfo Then
                    currentRecord.Add(ParseSingleRow(CType(tempData, RowInfo), realData))

                ElseIf TypeOf tempData Is RepeaterInfo Then
                    currentRecord.Add(ParseRepeator(CType(tempData, RepeaterInfo), realData))
                End If

            Next
            tempNVP.Add(currentRecord)
        Next

        Return tempNVP

    End Function

    Private Function ParseSingleRow(ByVal currentRow As RowInfo, ByVal realData As MT940Record) As NVP.NameValuePair

        Dim foundResult As NVP.NameValuePair
        Dim valueResult As String

        foundResult = Nothing

        ' Will find for example ":12" in a line in MT940 file
        valueResult = FindInRealData(currentRow.Sign, realData)

        If (valueResult <> "") Then
            foundResult = New NVP.NameValuePair(currentRow.Name)
            foundResult.Value = valueResult
        End If
        If foundResult Is Nothing Then
            Return Nothing
        Else
            Return foundResult
        End If

    End Function

    Private Function ParseRepeator(ByVal currentRepeator As RepeaterInfo, ByVal realData As MT940Record) As NVP.NameValuePair

        Dim tempNVP As NVP.NameValuePair

        tempNVP = New NVP.NameValuePair(currentRepeator.Name)

        FindCombinationInRealData(currentRepeator.Rows, realData, tempNVP, currentRepeator.ChildName)

        Return tempNVP
    End Function

    ''' <summary>
    ''' Matches with Like from the cursor on and leaves the cursor on the matching line, so the next
    ''' row can match that same line again. A row that is not found gives "" and leaves the cursor.
    ''' </summary>
    Private Function FindInRealData(ByVal signToFind As String, ByVal realData As MT940Record) As String
        Dim currentStr As String
        Dim currentIndex As Integer = 0

        currentStr = ""
        currentIndex = mCurrentPosition

        While currentIndex < realData.Lines.Count 'look row by row
            currentStr = realData.Lines(currentIndex)

            If currentStr.ToString Like signToFind Then 'it will verify that the row should be added to the temporary NVPrecord variable
                mCurrentPosition = currentIndex
                Return currentStr
            End If

            currentIndex = currentIndex + 1
        End While

        Return ""

    End Function

    Private Sub FindCombinationInRealData(ByVal rowsToFind As RowInfoCollection, ByVal realData As MT940Record, ByVal groupingNVP As NVP.NameValuePair, ByVal childName As String)
        ' Move ahead and see if we have any one of the rows that we are suppose to

        Dim tempNVP As NVP.NameValuePair

        Dim currentStr As String
        Dim currentIndex As Integer = 0

        ' rowsToFind must not be empty, or rowsToFind(0) below throws as soon as the record has a
        ' line to read.
        Dim foundList(rowsToFind.Count - 1) As Boolean
        Dim valuesFound(rowsToFind.Count - 1) As String
        Dim nvpFound(rowsToFind.Count - 1) As NVP.NameValuePair
        Dim nextIndexNo As Integer = 0
        Dim rowCount As Integer = rowsToFind.Count
        Dim nvpsFound As Boolean = False

        currentIndex = mCurrentPosition

        While currentIndex < realData.Lines.Count 'look row by row
            currentStr = realData.Lines(currentIndex)

            ' Once anything has matched, any line that is not the next expected sign ends the
            ' scan, even a line between a 61 and its 86. A sequence cut short this way is dropped.
            If currentStr.ToString Like rowsToFind(nextIndexNo).Sign Then
                nvpsFound = True
                foundList(nextIndexNo) = True
                valuesFound(nextIndexNo) = currentStr

                tempNVP = New NVP.NameValuePair(rowsToFind(nextIndexNo).Name, currentStr)
                nvpFound(nextIndexNo) = tempNVP

                If nextIndexNo < rowCount - 1 Then
                    nextIndexNo = nextIndexNo + 1
                Else
                    Dim tempGroup As NVP.NameValuePair
                    tempGroup = New NVP.NameValuePair(childName)
                    ' nvpFound is not cleared after a group, but every complete sequence
                    ' overwrites all of its slots.
                    For Each tempParent As NVP.NameValuePair In nvpFound
                        tempGroup.Add(tempParent)
                    Next
                    groupingNVP.Add(tempGroup)
                    nextIndexNo = 0
                    ReDim foundList(rowsToFind.Count - 1)
                    ReDim valuesFound(rowsToFind.Count - 1)
                End If
            ElseIf nvpsFound Then
                Exit While
            End If

            currentIndex = currentIndex + 1
        End While

        ' Leaves the cursor on the line that ended the scan, so the next config row starts from
        ' there.
        mCurrentPosition = currentIndex

    End Sub

End Class
End Namespace
