Namespace Engine.SPCopyServices

    ''' <summary>Outcome of copying one file into a destination (SharePoint Copy service schema).</summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")> _
    Public Enum CopyErrorCode
        ''' <summary>
        ''' The XmlType attribute makes XmlSerializer read and write these members by name, so a
        ''' response must carry exactly these texts; renaming a member breaks reading, while the
        ''' implicit numbers (Success 0 up to Unknown 6) matter only inside the program.
        ''' </summary>
        Success
        DestinationInvalid
        DestinationMWS
        SourceInvalid
        DestinationCheckedOut
        InvalidUrl
        Unknown
    End Enum

    ''' <summary>Type of a list field (SharePoint Copy service schema).</summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")> _
    Public Enum FieldType
        Invalid
        ''' <summary>
        ''' Brackets only escape the VB keyword; the serialized name stays Integer, and the same
        ''' holds for Boolean and Error below.
        ''' </summary>
        [Integer]
        Text
        Note
        DateTime
        Counter
        Choice
        Lookup
        [Boolean]
        Number
        Currency
        URL
        Computed
        Threading
        Guid
        MultiChoice
        GridChoice
        Calculated
        File
        Attachments
        User
        Recurrence
        CrossProjectLink
        ModStat
        [Error]
        ContentTypeId
        PageSeparator
        ThreadIndex
        WorkflowStatus
        AllDayEvent
        WorkflowEventType
        MaxItems
    End Enum

    ''' <summary>
    ''' Handler shapes of the asynchronous calls' completion events; each one receives the matching
    ''' event-args class below, which carries the values the call returned.
    ''' </summary>
    Public Delegate Sub CopyIntoItemsLocalCompletedEventHandler(ByVal sender As Object, ByVal e As CopyIntoItemsLocalCompletedEventArgs)
    Public Delegate Sub CopyIntoItemsCompletedEventHandler(ByVal sender As Object, ByVal e As CopyIntoItemsCompletedEventArgs)
    Public Delegate Sub GetItemCompletedEventHandler(ByVal sender As Object, ByVal e As GetItemCompletedEventArgs)

    ''' <summary>Results of an asynchronous call: the values the call returned, in order.</summary>
    Public Class CopyIntoItemsLocalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private ReadOnly m_results() As Object
        ''' <summary>
        ''' Friend constructor, so only this assembly builds these arguments; results holds the
        ''' call's values in the order the properties read them, slot 0 for Result and then the
        ''' rest.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            m_results = results
        End Sub
        Public ReadOnly Property Result() As UInteger
            Get
                ' RaiseExceptionIfNecessary throws before any value is read: a
                ' TargetInvocationException wrapping Error when the call failed, or an
                ' InvalidOperationException when it was cancelled.
                RaiseExceptionIfNecessary()
                ' CType on an Object goes through VB's runtime conversion: Nothing gives 0, a
                ' boxed number or numeric text is converted, and a negative or too large value
                ' throws an OverflowException.
                Return CType(m_results(0), UInteger)
            End Get
        End Property
        Public ReadOnly Property Results() As CopyResult()
            Get
                RaiseExceptionIfNecessary()
                ' An array cast converts no elements: Nothing stays Nothing and any other array
                ' type throws InvalidCastException; the caller gets the stored array itself.
                Return CType(m_results(1), CopyResult())
            End Get
        End Property
    End Class

    Public Class CopyIntoItemsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private ReadOnly m_results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            m_results = results
        End Sub
        Public ReadOnly Property Result() As UInteger
            Get
                RaiseExceptionIfNecessary()
                Return CType(m_results(0), UInteger)
            End Get
        End Property
        Public ReadOnly Property Results() As CopyResult()
            Get
                RaiseExceptionIfNecessary()
                Return CType(m_results(1), CopyResult())
            End Get
        End Property
    End Class

    Public Class GetItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private ReadOnly m_results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            m_results = results
        End Sub
        Public ReadOnly Property Result() As UInteger
            Get
                RaiseExceptionIfNecessary()
                Return CType(m_results(0), UInteger)
            End Get
        End Property
        ''' <summary>
        ''' Fields and Stream read slots 1 and 2, so the results array must hold the item's fields
        ''' before its bytes; a shorter array throws IndexOutOfRangeException here.
        ''' </summary>
        Public ReadOnly Property Fields() As FieldInformation()
            Get
                RaiseExceptionIfNecessary()
                Return CType(m_results(1), FieldInformation())
            End Get
        End Property
        Public ReadOnly Property Stream() As Byte()
            Get
                RaiseExceptionIfNecessary()
                Return CType(m_results(2), Byte())
            End Get
        End Property
    End Class

End Namespace
