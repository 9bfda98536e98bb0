' Defines two XML-serializable data classes bound to a SOAP service namespace and used as message
' payloads for a document copy service. CopyResult reports the outcome of one copy operation as an
' error code, an error message and the destination address. FieldInformation describes one field
' of a copied item by type, display name, internal name, identifier and value. Each class keeps
' its state in private backing fields exposed through plain get/set properties, with no validation
' or other logic. Every property is marked to serialize as an XML attribute rather than a child
' element, so all values travel on a single element.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Engine.SPCopyServices
    
    ''' <summary>
    ''' Outcome of a copy to one destination, pairing the error code with its message and the
    ''' destination it concerns; nothing here checks that the message agrees with the code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sharepoint/soap/"),  _
     System.Serializable()>  _
    Public Class CopyResult
        
        Private errorCodeField As CopyErrorCode
        
        Private errorMessageField As String
        
        Private destinationUrlField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ErrorCode() As CopyErrorCode
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                Me.errorMessageField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property DestinationUrl() As String
            Get
                Return Me.destinationUrlField
            End Get
            Set
                Me.destinationUrlField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Metadata and value for one field of a copied item; Value is a string whatever Type says, so
    ''' converting it to the field's type is left to the reader.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sharepoint/soap/"),  _
     System.Serializable()>  _
    Public Class FieldInformation
        
        Private typeField As FieldType
        
        Private displayNameField As String
        
        Private internalNameField As String
        
        ''' <summary>
        ''' Being a Guid structure, this stays Guid.Empty until set, and it is still written out as
        ''' an attribute in that case.
        ''' </summary>
        Private idField As System.Guid
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Type() As FieldType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set
                Me.displayNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property InternalName() As String
            Get
                Return Me.internalNameField
            End Get
            Set
                Me.internalNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Id() As System.Guid
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
End Namespace
