Namespace Wrapper.eBank.Shared
''' <summary>
''' Rows lists the signs to match in sequence; ChildName names each group of matched lines.
''' </summary>
Public Class RepeaterInfo

    Private mName As String
    Private mChildName As String
    Private mRows As RowInfoCollection

    Public ReadOnly Property Rows() As RowInfoCollection
        Get
            Return mRows
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    Public ReadOnly Property ChildName() As String
        Get
            Return mChildName
        End Get
    End Property

    Public Sub New(ByVal name As String, ByVal childName As String)
        mName = name
        mChildName = childName
        mRows = New RowInfoCollection
    End Sub

End Class

Public Class RowInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of RowInfo)

    Public Overloads Sub Add(ByVal sign As String, ByVal name As String)
        MyBase.Add(New RowInfo(sign, name))
    End Sub
End Class

''' <summary>
''' Maps the capture groups of one regex, by position, onto the named fields in Fields.
''' </summary>
Public Class FieldManager
    '20050121 Omarbetad för att klara ett godtyckligt antal fält.
    '20050621 Skapade klassen FieldCollection.

    'Specifies what Expression is used
    Private mName As String
    Private mRegEx As String
    Private mProcessor As System.Text.RegularExpressions.Regex
    'Group of Associated Fields
    'Intermediate Data Info
    Private mMatchString As String
    Private mObjectViable As Boolean

    '------------------------------------------------Get, Set and Add
    ' Field / Value
    Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    Property Fields() As Global.PELMEVEL.Wrapper.eBank.Shared.FieldCollection
        Get
            Return mFields
        End Get
        Set(ByVal value As Global.PELMEVEL.Wrapper.eBank.Shared.FieldCollection)
            mFields = value
        End Set
    End Property


    Property MatchString() As String
        Get
            Return mMatchString
        End Get
        Set(ByVal Value As String)
            mMatchString = Value
        End Set
    End Property

    Property RegExString() As String
        Get
            Return mRegEx
        End Get
        Set(ByVal Value As String)
            ' An empty value throws ArgumentException. An invalid pattern does not throw; the
            ' manager becomes non-viable and Match does nothing.
            If Not Value = "" Then
                mRegEx = Value
                Try
                    mProcessor = New System.Text.RegularExpressions.Regex(mRegEx)
                Catch
                    'nothing, just do not throw errors.
                    mProcessor = Nothing
                End Try
                ' Viability must be rechecked after every new pattern.
                CheckObjectViability()
            Else
                Throw New ArgumentException("Value may not be empty.", "value")
            End If
        End Set
    End Property

    'example
    'add 4 fields each with its own value
    Private mFields As New FieldCollection
    '------------------------------------------------Get, Set and Add

    '------------------------------------------------General Structure
    Public Sub New()

    End Sub
    Public Sub New(ByVal matchString As String)
        Me.MatchString = matchString
    End Sub


    Public Sub Match()
        'get results based associated Regex String previously set-up for this Object
        Dim currentIndex As Integer = 0
        Dim currentGroup As System.Text.RegularExpressions.Group
        Dim tempOutcome As System.Text.RegularExpressions.Match

        ' When not viable, the fields keep whatever values they had before.
        If mObjectViable = True Then
            tempOutcome = mProcessor.Match(mMatchString)
            currentIndex = 1
            ' Group 0 is the whole match and is skipped, so group 1 goes to Fields(0).
            While currentIndex < tempOutcome.Groups.Count
                currentGroup = tempOutcome.Groups(currentIndex)
                Fields(currentIndex - 1).Value = currentGroup.Value
                currentIndex = currentIndex + 1
            End While
        End If
    End Sub
    Public Sub Match(ByVal matchString As String)
        mMatchString = matchString
        Match()
    End Sub
    Public Sub Match(ByVal matchString As String, ByVal regExString As String)
        Me.RegExString = regExString
        mMatchString = matchString
        Match()
    End Sub

    ''' <summary>
    ''' Adds one child per field, carrying its current value. Nothing happens when the parent is
    ''' Nothing.
    ''' </summary>
    Public Sub CreateNVP(ByVal motherNVP As NVP.NameValuePair)
        'Add NVP's to the parent MotherNVP
        Dim tempData As NVP.NameValuePair
        If Not motherNVP Is Nothing Then
            For Each nvpField As Field In mFields
                tempData = New NVP.NameValuePair(nvpField.Name, nvpField.Value)
                motherNVP.Add(tempData)
            Next
        End If

    End Sub
    '------------------------------------------------General Structure


    '------------------------------------------------Private Functions
    Private Sub CheckObjectViability()
        'takes a look at the RegExString, if no such thing is set in the inline object, then do not try to run since's it's useless !!
        If RegExString <> "" Then
            If Not mProcessor Is Nothing Then
                mObjectViable = True
            Else
                mObjectViable = False
            End If
        Else
            mObjectViable = False
        End If
    End Sub

    '------------------------------------------------Private Functions


End Class

''' <summary>
''' Runs the field manager over every node named dataGrouping and hangs the parsed fields under that
''' node.
''' </summary>
Public Class RegExProcessor
    'Examples Section 61, 86
    'Adapted for modular use and multiple Fields (matchStrings) - Better use as Processes a group at a time
    '20050121 Anpassad för multipla fält och NVP.NameValuePair-objekt.
    '20050126 Se till att mProcessor inte är Nothing i CheckObjectViability().

    Private mFieldManager As FieldManager
    Private mIntermediateGrouping As String

    Private mIntermediateData As NVP.NameValuePair

    ReadOnly Property IntermediateData() As NVP.NameValuePair
        Get
            Return mIntermediateData
        End Get

    End Property

    Sub New(ByVal nvp As NVP.NameValuePair, ByVal fieldMngr As FieldManager, ByVal dataGrouping As String)
        mIntermediateData = nvp
        mFieldManager = fieldMngr
        mIntermediateGrouping = dataGrouping
    End Sub
    '------------------------------------------------General Structure
    Public Sub ProcessData()
        Dim searchResults As List(Of NVP.NameValuePair)
        'create a field based on an NameValue Search Related to the Field's Name
        NVP.NameValuePair.ResetSearch()
        NVP.NameValuePair.FindNameValuePair(mIntermediateGrouping, mIntermediateData.NameValueTypes)
        searchResults = NVP.NameValuePair.NameValuePairsFound

        For Each nvpFound As NVP.NameValuePair In searchResults
            ' Match must run before CreateNVP, which reads the values Match just set.
            mFieldManager.Match(nvpFound.Value)
            mFieldManager.CreateNVP(nvpFound)
        Next
    End Sub

End Class

Public Class FieldCollection
    Inherits System.Collections.ObjectModel.Collection(Of Field)

    ''' <summary>
    ''' Returns the first field with that name, or Nothing when there is none.
    ''' </summary>
    Public Overloads ReadOnly Property Item(ByVal name As String) As Field
        Get
            For Each tempField As Field In Me
                If tempField.Name = name Then
                    Return tempField
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
End Namespace
