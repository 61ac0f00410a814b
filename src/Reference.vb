' Client-side WCF proxy for an invoice service whose messages are read and written by
' XmlSerializer. IntegrationClient passes each call through the channel that ClientBase builds for
' the IIntegration contract. The service's reply is deserialized into one of the response classes
' declared above the contract. Each of those classes derives from Response and carries its whole
' payload in a single Value property, whose setter reports the change through the inherited
' RaisePropertyChanged. A caller builds one client from configuration or from an explicit binding
' and address, then calls operations on it; the classes here keep no state between calls beyond
' what ClientBase holds.
Option Strict On
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.ServiceModel
Imports System.Xml.Serialization



''' <summary>
''' Reply of SaveAsDraft and SendInvoice, holding zero or more invoice identities. The XmlType
''' namespace must equal the service's namespace, or the serializer will not match the elements on
''' the wire. Serializable permits binary serialization, DebuggerStepThrough makes the debugger step
''' over the accessors, and DesignerCategory stops the class from opening in a designer.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class InvoiceIdentitiesResponse
    Inherits Response
    
    ''' <summary>
    ''' Backing store for Value; it stays Nothing until a caller sets it or the deserializer fills
    ''' it.
    ''' </summary>
    Private valueField() As InvoiceIdentity
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Value", Order:=0)>  _
    Public Property Value() As InvoiceIdentity()
        Get
            ' Returns the stored array itself, not a copy, so editing its elements changes this
            ' response without any change notice.
            Return Me.valueField
        End Get
        Set
            ' Stores first and notifies second, so a handler that reads Value already sees the new
            ' array; Nothing is accepted like any other value.
            Me.valueField = value
            ' The property name is passed as a plain string, so renaming the property does not
            ' update this argument.
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class DocumentResponseStatusResponse
    Inherits Response
    
    ''' <summary>
    ''' XmlElement on an array writes each item as its own Value element directly under the
    ''' response, with no wrapping element, so a reply of three statuses carries three sibling Value
    ''' elements.
    ''' </summary>
    Private valueField() As DocumentResponseStatusInfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Value", Order:=0)>  _
    Public Property Value() As DocumentResponseStatusInfo()
        Get
            Return Me.valueField
        End Get
        Set
            ' Same store-then-notify order as the other Value setters.
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class InvoiceStatusResponse
    Inherits Response
    
    ''' <summary>
    ''' Shared by the inbox and outbox status queries. Once one member of a type has an Order,
    ''' XmlSerializer requires every serialized member of that type to have one, so a property added
    ''' here needs its own Order.
    ''' </summary>
    Private valueField() As InvoiceStatusInfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Value", Order:=0)>  _
    Public Property Value() As InvoiceStatusInfo()
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class InvoiceResponse
    Inherits Response
    
    ''' <summary>
    ''' A single invoice rather than an array; the attribute gives no element name, so the element
    ''' takes the property name, Value, like the array-valued replies.
    ''' </summary>
    Private valueField As InvoiceInfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property Value() As InvoiceInfo
        Get
            ' Nothing here means the reply carried no Value element.
            Return Me.valueField
        End Get
        Set
            ' Stores first and then raises the change for Value.
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class InvoicesResponse
    Inherits Response
    
    ''' <summary>
    ''' Reply of both GetInboxInvoices and GetOutboxInvoices; any paging data travels inside
    ''' PagedResponseOfInvoiceInfo, not in this class.
    ''' </summary>
    Private valueField As PagedResponseOfInvoiceInfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property Value() As PagedResponseOfInvoiceInfo
        Get
            Return Me.valueField
        End Get
        Set
            ' Same store-then-notify order as the other Value setters.
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class SystemUsersResponse
    Inherits Response
    
    ''' <summary>
    ''' Reply of GetEInvoiceUsers, whose request carries a PagedQueryContext; the page of users is
    ''' wrapped in one Value element.
    ''' </summary>
    Private valueField As PagedResponseOfSystemUser
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property Value() As PagedResponseOfSystemUser
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

''' <summary>
''' The HTML view of an invoice or of its answer, in one &lt;Value&gt; element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class InvoiceViewResponse
    Inherits Response
    
    ''' <summary>
    ''' One ViewResult, shared by the inbox view, the outbox view and the outbox response view
    ''' operations.
    ''' </summary>
    Private valueField As ViewResult
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property Value() As ViewResult
        Get
            Return Me.valueField
        End Get
        Set
            ' Same store-then-notify order as the other Value setters.
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

''' <summary>
''' Reply of GetInboxInvoiceStatusWithLogs and GetOutboxInvoiceStatusWithLogs: status entries with
''' their logs for a batch of invoice ids.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Public Class InvoiceStatusWithLogResponse
    Inherits Response
    
    ''' <summary>
    ''' The array suffix is on the type rather than the name, but the declared type matches the
    ''' arrays in the classes above.
    ''' </summary>
    Private valueField As InvoiceStatusWithLogInfo()
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Value", Order:=0)>  _
    Public Property Value() As InvoiceStatusWithLogInfo()
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

''' <summary>
''' The service contract. Every message is an XmlSerializer type, so every operation uses the
''' XmlSerializer format.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute([Namespace]:="http://tempuri.org/")>  _
Public Interface IIntegration
    
    ''' <summary>
    ''' Operation names and actions default to the method names, so renaming a method here changes
    ''' what goes on the wire and breaks calls to a service that still expects the old name.
    ''' SupportFaults makes typed fault details go through XmlSerializer too.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function IsEInvoiceUser(ByVal vknTckn As String, ByVal [alias] As String) As FlagResponse
    
    ''' <summary>
    ''' Takes a paging context and returns a SystemUsersResponse, whose Value is a
    ''' PagedResponseOfSystemUser.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetEInvoiceUsers(ByVal pagination As PagedQueryContext) As SystemUsersResponse
    
    ''' <summary>
    ''' The file content travels as a string in the message body, not as a stream or attachment.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function SetXsltView(ByVal type As XsltViewType, ByVal fileContent As String) As FlagResponse
    
    ''' <summary>
    ''' Takes one InvoiceType and returns only a FlagResponse.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function ValidateInvoice(ByVal invoice As InvoiceType) As FlagResponse
    
    ''' <summary>
    ''' The inbox query uses InboxInvoiceQueryModel, while GetOutboxInvoices uses InvoiceQueryModel;
    ''' the two are separate types.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetInboxInvoices(ByVal query As InboxInvoiceQueryModel) As InvoicesResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetInboxInvoice(ByVal invoiceId As String) As InvoiceResponse
    
    ''' <summary>
    ''' Batch lookup: all ids go out in one message and the statuses come back as a Value array in
    ''' one reply.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function QueryInboxInvoiceStatus(ByVal invoiceIds() As String) As InvoiceStatusResponse
    
    ''' <summary>
    ''' Takes only invoice id strings and returns just a FlagResponse.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function SetInvoicesTaken(ByVal invoices() As String) As FlagResponse
    
    ''' <summary>
    ''' Sends an array of DocumentResponseInfo in one message; QueryDocumentResponseStatus below
    ''' reads the statuses back by invoice id.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function SendDocumentResponse(ByVal responses() As DocumentResponseInfo) As FlagResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function QueryDocumentResponseStatus(ByVal invoiceIds() As String) As DocumentResponseStatusResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetOutboxInvoices(ByVal query As InvoiceQueryModel) As InvoicesResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetOutboxInvoice(ByVal invoiceId As String) As InvoiceResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function QueryOutboxInvoiceStatus(ByVal invoiceIds() As String) As InvoiceStatusResponse
    
    ''' <summary>
    ''' SaveAsDraft and SendInvoice take whole InvoiceInfo objects and reply with identities,
    ''' whereas SendDraft and CancelDraft take only id strings.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function SaveAsDraft(ByVal invoices() As InvoiceInfo) As InvoiceIdentitiesResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function SendInvoice(ByVal invoices() As InvoiceInfo) As InvoiceIdentitiesResponse
    
    ''' <summary>
    ''' Like CancelDraft below, takes only invoice id strings and returns a FlagResponse.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function SendDraft(ByVal invoiceIds() As String) As FlagResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function CancelDraft(ByVal invoiceIds() As String) As FlagResponse
    
    ''' <summary>
    ''' The three view operations take one id each and return an InvoiceViewResponse.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetInboxInvoiceView(ByVal invoiceId As String) As InvoiceViewResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetOutboxInvoiceView(ByVal invoiceId As String) As InvoiceViewResponse
    
    ''' <summary>
    ''' Same reply type as the two view operations above, but for the response sent to an outbox
    ''' invoice.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetOutboxInvoiceResponseView(ByVal invoiceId As String) As InvoiceViewResponse
    
    ''' <summary>
    ''' The inbox and outbox log queries share InvoiceStatusWithLogResponse as their reply type.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetInboxInvoiceStatusWithLogs(ByVal invoiceIds() As String) As InvoiceStatusWithLogResponse
    
    <System.ServiceModel.OperationContractAttribute(),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)>  _
    Function GetOutboxInvoiceStatusWithLogs(ByVal invoiceIds() As String) As InvoiceStatusWithLogResponse
End Interface

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class IntegrationClient
    Inherits System.ServiceModel.ClientBase(Of IIntegration)
    Implements IIntegration
    
    ''' <summary>
    ''' ClientBase reads the endpoint for the IIntegration contract from the application's
    ''' configuration, so that configuration must resolve to one endpoint for this contract.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Uses the endpoint with this name from configuration.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    ''' <summary>
    ''' Uses the named endpoint's configured binding, with its address replaced by remoteAddress,
    ''' which must parse as a URI.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Same as the overload above, but takes an EndpointAddress that is already built.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Needs no configuration, since the binding and address are both given in code.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Every method below hands its arguments unchanged to MyBase.Channel and returns the reply,
    ''' with no local checks or retries. Communication errors and service faults therefore surface
    ''' as exceptions from the call, and a channel faulted by such an error leaves the client
    ''' unusable until it is aborted and replaced.
    ''' </summary>
    Public Function IsEInvoiceUser(ByVal vknTckn As String, ByVal [alias] As String) As FlagResponse Implements IIntegration.IsEInvoiceUser
        Return MyBase.Channel.IsEInvoiceUser(vknTckn, [alias])
    End Function
    
    Public Function GetEInvoiceUsers(ByVal pagination As PagedQueryContext) As SystemUsersResponse Implements IIntegration.GetEInvoiceUsers
        Return MyBase.Channel.GetEInvoiceUsers(pagination)
    End Function
    
    Public Function SetXsltView(ByVal type As XsltViewType, ByVal fileContent As String) As FlagResponse Implements IIntegration.SetXsltView
        Return MyBase.Channel.SetXsltView(type, fileContent)
    End Function
    
    Public Function ValidateInvoice(ByVal invoice As InvoiceType) As FlagResponse Implements IIntegration.ValidateInvoice
        Return MyBase.Channel.ValidateInvoice(invoice)
    End Function
    
    Public Function GetInboxInvoices(ByVal query As InboxInvoiceQueryModel) As InvoicesResponse Implements IIntegration.GetInboxInvoices
        Return MyBase.Channel.GetInboxInvoices(query)
    End Function
    
    Public Function GetInboxInvoice(ByVal invoiceId As String) As InvoiceResponse Implements IIntegration.GetInboxInvoice
        Return MyBase.Channel.GetInboxInvoice(invoiceId)
    End Function
    
    ''' <summary>
    ''' Inbox and outbox status queries have the same signature, so passing ids to the wrong one
    ''' still compiles.
    ''' </summary>
    Public Function QueryInboxInvoiceStatus(ByVal invoiceIds() As String) As InvoiceStatusResponse Implements IIntegration.QueryInboxInvoiceStatus
        Return MyBase.Channel.QueryInboxInvoiceStatus(invoiceIds)
    End Function
    
    Public Function SetInvoicesTaken(ByVal invoices() As String) As FlagResponse Implements IIntegration.SetInvoicesTaken
        Return MyBase.Channel.SetInvoicesTaken(invoices)
    End Function
    
    Public Function SendDocumentResponse(ByVal responses() As DocumentResponseInfo) As FlagResponse Implements IIntegration.SendDocumentResponse
        Return MyBase.Channel.SendDocumentResponse(responses)
    End Function
    
    Public Function QueryDocumentResponseStatus(ByVal invoiceIds() As String) As DocumentResponseStatusResponse Implements IIntegration.QueryDocumentResponseStatus
        Return MyBase.Channel.QueryDocumentResponseStatus(invoiceIds)
    End Function
    
    Public Function GetOutboxInvoices(ByVal query As InvoiceQueryModel) As InvoicesResponse Implements IIntegration.GetOutboxInvoices
        Return MyBase.Channel.GetOutboxInvoices(query)
    End Function
    
    Public Function GetOutboxInvoice(ByVal invoiceId As String) As InvoiceResponse Implements IIntegration.GetOutboxInvoice
        Return MyBase.Channel.GetOutboxInvoice(invoiceId)
    End Function
    
    Public Function QueryOutboxInvoiceStatus(ByVal invoiceIds() As String) As InvoiceStatusResponse Implements IIntegration.QueryOutboxInvoiceStatus
        Return MyBase.Channel.QueryOutboxInvoiceStatus(invoiceIds)
    End Function
    
    ''' <summary>
    ''' Forwards the whole array in one message, so a single reply answers for every invoice.
    ''' </summary>
    Public Function SaveAsDraft(ByVal invoices() As InvoiceInfo) As InvoiceIdentitiesResponse Implements IIntegration.SaveAsDraft
        Return MyBase.Channel.SaveAsDraft(invoices)
    End Function
    
    Public Function SendInvoice(ByVal invoices() As InvoiceInfo) As InvoiceIdentitiesResponse Implements IIntegration.SendInvoice
        Return MyBase.Channel.SendInvoice(invoices)
    End Function
    
    ''' <summary>
    ''' SendDraft and CancelDraft forward only the id array.
    ''' </summary>
    Public Function SendDraft(ByVal invoiceIds() As String) As FlagResponse Implements IIntegration.SendDraft
        Return MyBase.Channel.SendDraft(invoiceIds)
    End Function
    
    Public Function CancelDraft(ByVal invoiceIds() As String) As FlagResponse Implements IIntegration.CancelDraft
        Return MyBase.Channel.CancelDraft(invoiceIds)
    End Function
    
    ''' <summary>
    ''' Inbox and outbox view calls differ only in the operation invoked.
    ''' </summary>
    Public Function GetInboxInvoiceView(ByVal invoiceId As String) As InvoiceViewResponse Implements IIntegration.GetInboxInvoiceView
        Return MyBase.Channel.GetInboxInvoiceView(invoiceId)
    End Function
    
    Public Function GetOutboxInvoiceView(ByVal invoiceId As String) As InvoiceViewResponse Implements IIntegration.GetOutboxInvoiceView
        Return MyBase.Channel.GetOutboxInvoiceView(invoiceId)
    End Function
    
    Public Function GetOutboxInvoiceResponseView(ByVal invoiceId As String) As InvoiceViewResponse Implements IIntegration.GetOutboxInvoiceResponseView
        Return MyBase.Channel.GetOutboxInvoiceResponseView(invoiceId)
    End Function
    
    ''' <summary>
    ''' Both log queries forward the id array in one message.
    ''' </summary>
    Public Function GetInboxInvoiceStatusWithLogs(ByVal invoiceIds() As String) As InvoiceStatusWithLogResponse Implements IIntegration.GetInboxInvoiceStatusWithLogs
        Return MyBase.Channel.GetInboxInvoiceStatusWithLogs(invoiceIds)
    End Function
    
    ''' <summary>
    ''' Last pass-through; its reply type matches the inbox log query.
    ''' </summary>
    Public Function GetOutboxInvoiceStatusWithLogs(ByVal invoiceIds() As String) As InvoiceStatusWithLogResponse Implements IIntegration.GetOutboxInvoiceStatusWithLogs
        Return MyBase.Channel.GetOutboxInvoiceStatusWithLogs(invoiceIds)
    End Function
End Class
