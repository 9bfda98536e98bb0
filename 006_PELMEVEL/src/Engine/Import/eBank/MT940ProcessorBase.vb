Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.eBank
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.DAL

Namespace Engine.Import.eBank
    ''' <summary>
    ''' Base for one MT940 import run. Subclasses call StartMT940Reader, TransformMT940ToNVP,
    ''' TransformNVP, MatchAndEdit and SaveNewMT940File in that order, because each step works on
    ''' the state the previous one left behind.
    ''' </summary>
    Public MustInherit Class MT940ProcessorBase

        '============================================================================== Variables'
#Region " Declaration Part "
        Protected mInputFile As String
        Protected mOutputFile As String
        Protected mTemporaryFile As String
        Protected mMainNVP As NVP.NameValuePair

        Protected mGeneralPatterns As PatternCollection
        Protected mSpecificPatterns As PatternCollection
        Protected mPrivateAccounts As PrivateAccountCollection

        Protected mLines86 As Line86Collection

        Protected mt940Rdr As MT940Reader
        Protected mt940config As MT940Configuration
        Protected mt940tonvp As MT940ToNVPTransformer

        Private Event OcrLibBankAccount As OcrLibBankAccountEventHandler
        Private Sub OnOcrLibBankAccount(ByVal e As OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankAccount(Me, e)
        End Sub


#End Region
        '============================================================================== Variables'

        '============================================================================== Constructors'
#Region " Constructors "
        Public Sub New( _
        ByVal generalPatterns As PatternCollection, _
        ByVal specificPatterns As PatternCollection, _
        ByVal privateAccounts As PrivateAccountCollection, _
        ByVal inputFile As String, _
        ByVal outputFile As String, _
        ByRef lines86 As Line86Collection)
            ' If the input file does not exist, a FileNotFoundException is thrown.
            If Not IO.File.Exists(inputFile) Then
                Throw New IO.FileNotFoundException("Input file not found.", inputFile)
            End If
            mInputFile = inputFile
            mOutputFile = outputFile
            ' Each instance gets its own GUID-named path without extension in the user's temp
            ' folder.
            mTemporaryFile = IO.Path.Combine(FileIO.SpecialDirectories.Temp, Guid.NewGuid.ToString)

            mGeneralPatterns = generalPatterns
            mSpecificPatterns = specificPatterns
            mPrivateAccounts = privateAccounts

            ' Only the reference is stored, so this is the caller's own collection; whatever
            ' MatchAndEdit adds to it through the match processor is visible to the caller.
            mLines86 = lines86
        End Sub
#End Region
        '============================================================================== Constructors'

        '============================================================================== Private Functions'
#Region " Private Functions "
        ''' <summary>
        ''' The transformer walks ConfigRows in this order with one forward-only cursor per record,
        ''' so the order of the Add calls decides what can be found.
        ''' </summary>
        Protected Overridable Sub StartMT940Reader( _
        ByVal mainName As String, _
        ByVal inputFile As String)

            Dim row As RowInfo = Nothing
            Dim repeator As RepeaterInfo = Nothing


            'Choose which MT940 lines to export

            '------------------------- create model
            mt940config = New MT940Configuration
            mt940config.MainName = mainName
            mt940config.RecordName = MT940Constants.RECORD

            '------------------------- adding rows into the model

            row = New RowInfo(MT940Constants.ROW_START, MT940Constants.ROW_START_NAME)
            mt940config.ConfigRows.Add(row)

            row = New RowInfo(MT940Constants.ROW_33, MT940Constants.ROW_33_NAME)
            mt940config.ConfigRows.Add(row)

            ' The statement number and the opening balance, before the first 61/86 pair.
            row = New RowInfo(MT940Constants.ROW_28, MT940Constants.ROW_28_NAME)
            mt940config.ConfigRows.Add(row)

            row = New RowInfo(MT940Constants.ROW_60, MT940Constants.ROW_60_NAME)
            mt940config.ConfigRows.Add(row)

            ' Every 61 line immediately followed by an 86 line becomes one child node under the
            ' repeater.
            repeator = New RepeaterInfo(MT940Constants.REPEATOR_PARENT_WITH_REMARKS_NAME, MT940Constants.REPEATOR_PARENT_WITH_REMARKS_NAME_CHILD) ' in this case the name can be about something else...

            row = New RowInfo(MT940Constants.ROW_61, MT940Constants.ROW_61_NAME) ' gets stuff
            repeator.Rows.Add(row)

            row = New RowInfo(MT940Constants.ROW_86, MT940Constants.ROW_86_NAME)
            repeator.Rows.Add(row)

            mt940config.ConfigRows.Add(repeator)

            ' The repeater leaves the cursor on the first line that breaks the 61/86 sequence, and
            ' the 62 search starts there.
            row = New RowInfo(MT940Constants.ROW_62, MT940Constants.ROW_62_NAME)
            mt940config.ConfigRows.Add(row)

            '------------------------- Reading MT940 file
            'it will read the file (into records etc)
            mt940Rdr = New MT940Reader
            ' The configuration is not passed to the reader. It is only used later by
            ' TransformMT940ToNVP, so both must be set before that call.
            mt940Rdr.Read(inputFile, Constants.FIELD_SEPARATOR)

        End Sub

        ''' <summary>
        ''' Reads the file given to the constructor.
        ''' </summary>
        Protected Sub StartMT940Reader(ByVal mainName As String)
            StartMT940Reader(mainName, mInputFile)
        End Sub

        Protected Sub TransformMT940ToNVP()
            ' The MT940 file was read into mt940Rdr (MT940Reader)
            ' Now use the MT940Reader to create the name value pair hierarchy - which simulates records and lines (this will not be saved !)
            mt940tonvp = New MT940ToNVPTransformer
            ' Needs mt940Rdr and mt940config from StartMT940Reader, and replaces any earlier tree.
            mMainNVP = mt940tonvp.Transform(mt940Rdr.Records, mt940config)
        End Sub

        Protected Sub TransformNVP()
            'Field Section
            'As we will always process the values the same way, we will define the specifications here
            Dim fieldManager As FieldManager
            Dim processor As RegExProcessor
            fieldManager = New FieldManager
            ' The regex also serves as the manager's name. Capture group n fills field n-1, so the
            ' fields below must be added in group order. A pattern with more than seven groups
            ' throws ArgumentOutOfRangeException.
            fieldManager.RegExString = MT940Constants.REG_EX_SECTION_61
            fieldManager.Name = MT940Constants.REG_EX_SECTION_61
            fieldManager.Fields.Add(New Field(MT940Constants.REG_EX_SECTION_61_NAME_1_UPDATED))
            fieldManager.Fields.Add(New Field(MT940Constants.REG_EX_SECTION_61_NAME_2_UPDATED))
            fieldManager.Fields.Add(New Field(MT940Constants.REG_EX_SECTION_61_NAME_3_UPDATED))
            fieldManager.Fields.Add(New Field(MT940Constants.REG_EX_SECTION_61_NAME_4_UPDATED))
            fieldManager.Fields.Add(New Field(MT940Constants.REG_EX_SECTION_61_NAME_5_UPDATED))
            fieldManager.Fields.Add(New Field(MT940Constants.REG_EX_SECTION_61_NAME_6_UPDATED))
            fieldManager.Fields.Add(New Field(MT940Constants.REG_EX_SECTION_61_NAME_7_UPDATED))

            'Regular Expression Processing
            'Get Intermediate NVP TransactionInfo
            processor = New RegExProcessor(mMainNVP, fieldManager, MT940Constants.ROW_61_NAME)
            processor.ProcessData()
            ' This is the same tree object that was passed in, now extended in place.
            mMainNVP = processor.IntermediateData
        End Sub

        Protected Sub MatchAndEdit(ByVal bankSearchFormats As OcrLibGlobals)
            Dim strictComparative As MatchAndEditProcessor = New MatchAndEditProcessor(bankSearchFormats, mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mLines86, MT940Constants.REPEATOR_PARENT_WITH_REMARKS_NAME_CHILD, MT940Constants.REG_EX_SECTION_61_NAME_3_UPDATED, "C", "", MT940Constants.ROW_86_NAME)
            ' The handler is attached before Process so that events raised during processing reach
            ' OnBankAccount.
            AddHandler strictComparative.OcrLibBankAccount, AddressOf OnBankAccount
            strictComparative.Process(mMainNVP)
        End Sub

        ''' <summary>
        ''' Does nothing by default. Override it to react to bank-account events raised by
        ''' MatchAndEdit.
        ''' </summary>
        Public Overridable Sub OnBankAccount(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)

        End Sub

        ' Save the file into a new MT940 file

        Protected Overloads Sub SaveNewMT940File(ByVal headerLineList As List(Of HeaderLine))
            Dim config As WriterConfiguration = Nothing
            Dim writer As MT940Writer = Nothing

            config = New WriterConfiguration

            '------------------------- adding headers and trailers to the config model
            'use of default values to make it more readable

            For Each headerLine As HeaderLine In headerLineList
                config.Headers.Add(headerLine)
            Next

            ' Always exactly one trailer, "-".
            config.Trailers.Add(New TrailerLine("-"))

            '------------------------- Using the Writer to write a MT940 file
            'use it to save only some data in the NVP to a file
            writer = New MT940Writer(mMainNVP, mOutputFile, config)
            ' Writes the current mMainNVP tree to mOutputFile.
            writer.ConvertToMT940()
        End Sub

#End Region
        '============================================================================== Private Functions'

        '============================================================================== Public procedures'
#Region " Public procedures "


#End Region
        '============================================================================== Public procedures'

    End Class
End Namespace
