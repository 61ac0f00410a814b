' Defines the XML messages exchanged with an invoicing service. Response and its FlagResponse
' subtype carry a success flag and message back to the caller. The paged query models carry page
' and filter settings out. The info and paged-result classes bring back invoices, statuses, logs,
' rendered views and users. Every class keeps each value in a private field behind a property
' whose setter writes the field and then raises PropertyChanged with that property's name, so
' bound views refresh after any assignment. XmlSerializer attributes fix the wire form, and the
' enums travel by member name.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' Response object to be used in flag responses.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class FlagResponse
    Inherits ModGartevia.Gartevia.Response

    ''' <summary>
    ''' Backing store for Value; it starts as False, so a FlagResponse that is never filled reads as
    ''' False rather than as missing.
    ''' </summary>
    Private valueField As Boolean

    ''' <summary>
    ''' Written as an attribute of the response element; a Boolean attribute without a default-value
    ''' rule is always emitted, as true or false.
    ''' </summary>
    <XmlAttribute()>
    Public Property Value() As Boolean
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As Boolean)
            Me.valueField = value
            ' Calls the Protected RaisePropertyChanged inherited from Response, so handlers
            ' attached to the base PropertyChanged event also hear changes to Value.
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class

''' <summary>
''' Response integration class for responses without an object or list of objects result
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
<XmlInclude(GetType(FlagResponse))>
<XmlInclude(GetType(InvoicesResponse))>
<XmlInclude(GetType(InvoiceIdentitiesResponse))>
<XmlInclude(GetType(InvoiceViewResponse))>
<XmlInclude(GetType(InvoiceStatusWithLogResponse))>
<XmlInclude(GetType(DocumentResponseStatusResponse))>
<XmlInclude(GetType(SystemUsersResponse))>
<XmlInclude(GetType(InvoiceResponse))>
<XmlInclude(GetType(InvoiceStatusResponse))>
Public Class Response
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' False until assigned, so a Response that is built but never filled reads as not succeeded.
    ''' </summary>
    Private isSuccededField As Boolean

    ''' <summary>
    ''' Nothing until set; XmlSerializer leaves out an attribute whose string is Nothing, so an
    ''' absent Message attribute reads back as Nothing, not as an empty string.
    ''' </summary>
    Private messageField As String

    ''' <summary>
    ''' The property name is used as the XML attribute name, so renaming the property changes the
    ''' wire format unless an explicit attribute name is supplied.
    ''' </summary>
    <XmlAttribute()>
    Public Property IsSucceded() As Boolean
        Get
            Return Me.isSuccededField
        End Get
        Set(ByVal value As Boolean)
            Me.isSuccededField = value
            ' The string must match the property name exactly, because binding code compares it
            ' with the bound property; a mismatch means the bound view is not refreshed.
            Me.RaisePropertyChanged("IsSucceded")
        End Set
    End Property

    <XmlAttribute()>
    Public Property Message() As String
        Get
            Return Me.messageField
        End Get
        Set(ByVal value As String)
            Me.messageField = value
            Me.RaisePropertyChanged("Message")
        End Set
    End Property

    ''' <summary>
    ''' Each base class here declares its own copy of this event; subclasses such as FlagResponse
    ''' raise the one declared on their base instead of declaring another.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected so that subclasses can raise the event too; RaiseEvent does nothing when no
    ''' handler is attached, so setters work without listeners, and it fires on every assignment,
    ''' even when the new value equals the old one.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' The response object including the exact error descriptions for each line of a declined invoice.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class LineResponseInfo
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Zero until set; nothing in this class checks that the number matches a real line of the
    ''' invoice.
    ''' </summary>
    Private lineNumberField As Integer

    Private descriptionField As String

    ''' <summary>
    ''' Order fixes LineNumber before Description in the XML; once any element of a class carries
    ''' Order, XmlSerializer requires it on every element of that class.
    ''' </summary>
    <XmlElement(Order:=0)>
    Public Property LineNumber() As Integer
        Get
            Return Me.lineNumberField
        End Get
        Set(ByVal value As Integer)
            Me.lineNumberField = value
            Me.RaisePropertyChanged("LineNumber")
        End Set
    End Property

    <XmlElement(Order:=1)>
    Public Property Description() As String
        Get
            Return Me.descriptionField
        End Get
        Set(ByVal value As String)
            Me.descriptionField = value
            Me.RaisePropertyChanged("Description")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' The response object to reply an e-Invoice with Response type of either Accepted, Declined
''' or Taken.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class DocumentResponseInfo
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' The array is stored as given, so changing its items later neither passes through this setter
    ''' nor raises PropertyChanged.
    ''' </summary>
    Private lineResponsesField As LineResponseInfo()

    Private invoiceIdField As String

    ''' <summary>
    ''' Defaults to Accepted, the first DocumentResponseStatus member, whenever ResponseStatus is
    ''' never assigned.
    ''' </summary>
    Private responseStatusField As DocumentResponseStatus

    ''' <summary>
    ''' Free text sent along with the status; nothing here ties it to a particular ResponseStatus
    ''' value.
    ''' </summary>
    Private reasonField As String

    ''' <summary>
    ''' XmlArray writes one LineResponses wrapper element holding one child per item; a Nothing
    ''' array leaves the wrapper out altogether.
    ''' </summary>
    <XmlArrayAttribute(Order:=0)>
    Public Property LineResponses() As LineResponseInfo()
        Get
            Return Me.lineResponsesField
        End Get
        Set(ByVal value As LineResponseInfo())
            Me.lineResponsesField = value
            Me.RaisePropertyChanged("LineResponses")
        End Set
    End Property

    <XmlElement(Order:=1)>
    Public Property InvoiceId() As String
        Get
            Return Me.invoiceIdField
        End Get
        Set(ByVal value As String)
            Me.invoiceIdField = value
            Me.RaisePropertyChanged("InvoiceId")
        End Set
    End Property

    ''' <summary>
    ''' Written as the member name, so Declined appears as the text Declined, not as its number 1.
    ''' </summary>
    <XmlElement(Order:=2)>
    Public Property ResponseStatus() As DocumentResponseStatus
        Get
            Return Me.responseStatusField
        End Get
        Set(ByVal value As DocumentResponseStatus)
            Me.responseStatusField = value
            Me.RaisePropertyChanged("ResponseStatus")
        End Set
    End Property

    <XmlElement(Order:=3)>
    Public Property Reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
            Me.RaisePropertyChanged("Reason")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' The base class for all paged query models.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
<XmlInclude(GetType(InvoiceQueryModel))>
<XmlInclude(GetType(InboxInvoiceQueryModel))>
Public Class PagedQueryContext
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Zero until set; no range check is made, so negative or zero values reach the serializer
    ''' unchanged. The XmlInclude list lets a value declared as PagedQueryContext carry either
    ''' derived model, and an unlisted subclass makes the serializer throw.
    ''' </summary>
    Private pageIndexField As Integer

    ''' <summary>
    ''' Also zero until assigned.
    ''' </summary>
    Private pageSizeField As Integer

    ''' <summary>
    ''' PageIndex and PageSize are attributes, so they sit on the query element itself, including on
    ''' the elements written for InvoiceQueryModel and InboxInvoiceQueryModel.
    ''' </summary>
    <XmlAttribute()>
    Public Property PageIndex() As Integer
        Get
            Return Me.pageIndexField
        End Get
        Set(ByVal value As Integer)
            Me.pageIndexField = value
            Me.RaisePropertyChanged("PageIndex")
        End Set
    End Property

    <XmlAttribute()>
    Public Property PageSize() As Integer
        Get
            Return Me.pageSizeField
        End Get
        Set(ByVal value As Integer)
            Me.pageSizeField = value
            Me.RaisePropertyChanged("PageSize")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' The invoice list query model that can be used with any queries that uses standard query parameters.
''' </summary>
<XmlType(Namespace:="http://tempuri.org/")>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlInclude(GetType(InboxInvoiceQueryModel))>
Public Class InvoiceQueryModel
    Inherits ModGartevia.Gartevia.PagedQueryContext

    ''' <summary>
    ''' Nothing means no start bound was given.
    ''' </summary>
    Private executionStartDateField As Nullable(Of Date)

    ''' <summary>
    ''' Set independently of ExecutionStartDate; nothing here keeps the end date after the start
    ''' date.
    ''' </summary>
    Private executionEndDateField As Nullable(Of Date)

    Private invoiceIdsField As String()

    ''' <summary>
    ''' IsNullable makes a Nothing value appear as an empty element marked xsi:nil="true" rather
    ''' than being dropped from the XML.
    ''' </summary>
    <XmlElement(IsNullable:=True, Order:=0)>
    Public Property ExecutionStartDate() As Nullable(Of Date)
        Get
            Return Me.executionStartDateField
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me.executionStartDateField = value
            ' Raises the event through the PagedQueryContext method, which these subclasses
            ' inherit rather than redeclare.
            Me.RaisePropertyChanged("ExecutionStartDate")
        End Set
    End Property

    <XmlElement(IsNullable:=True, Order:=1)>
    Public Property ExecutionEndDate() As Nullable(Of Date)
        Get
            Return Me.executionEndDateField
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me.executionEndDateField = value
            Me.RaisePropertyChanged("ExecutionEndDate")
        End Set
    End Property

    ''' <summary>
    ''' XmlElementAttribute, unlike XmlArray, writes the ids as repeated InvoiceIds elements with no
    ''' wrapper, so two ids give two sibling InvoiceIds elements and Nothing writes none.
    ''' </summary>
    <XmlElementAttribute("InvoiceIds", Order:=2)>
    Public Property InvoiceIds() As String()
        Get
            Return Me.invoiceIdsField
        End Get
        Set(ByVal value As String())
            Me.invoiceIdsField = value
            Me.RaisePropertyChanged("InvoiceIds")
        End Set
    End Property
End Class

''' <summary>
''' The model to list invoices in the inbox and filter them with several properties.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class InboxInvoiceQueryModel
    Inherits ModGartevia.Gartevia.InvoiceQueryModel

    ''' <summary>
    ''' False by default; like the other Boolean attributes it is always written, so leaving it
    ''' unset sends false rather than leaving it out.
    ''' </summary>
    Private setTakenField As Boolean

    ''' <summary>
    ''' Sits as an attribute beside the inherited PageIndex and PageSize, while the inherited dates
    ''' and ids remain child elements.
    ''' </summary>
    Private onlyNewestInvoicesField As Boolean

    <XmlAttribute()>
    Public Property SetTaken() As Boolean
        Get
            Return Me.setTakenField
        End Get
        Set(ByVal value As Boolean)
            Me.setTakenField = value
            Me.RaisePropertyChanged("SetTaken")
        End Set
    End Property

    <XmlAttribute()>
    Public Property OnlyNewestInvoices() As Boolean
        Get
            Return Me.onlyNewestInvoicesField
        End Get
        Set(ByVal value As Boolean)
            Me.onlyNewestInvoicesField = value
            Me.RaisePropertyChanged("OnlyNewestInvoices")
        End Set
    End Property
End Class

''' <summary>
''' One log entry, as held in InvoiceStatusWithLogInfo.Logs; all seven values are child elements,
''' written in the order set by their Order numbers 0 to 6.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class InvoiceLogItem
    Implements System.ComponentModel.INotifyPropertyChanged

    Private creatorField As String

    ''' <summary>
    ''' A plain Date, not Nullable, so an entry whose element is missing keeps Date.MinValue.
    ''' </summary>
    Private createDateUtcField As Date

    Private remoteIpAddressField As String

    Private localIpAddressField As String

    Private machineNameField As String

    ''' <summary>
    ''' Stored as a Byte, so only values from 0 to 255 fit, and this class gives no meaning to any
    ''' of them.
    ''' </summary>
    Private typeField As Byte

    Private messageField As String

    <XmlElement(Order:=0)>
    Public Property Creator() As String
        Get
            Return Me.creatorField
        End Get
        Set(ByVal value As String)
            Me.creatorField = value
            Me.RaisePropertyChanged("Creator")
        End Set
    End Property

    <XmlElement(Order:=1)>
    Public Property CreateDateUtc() As Date
        Get
            Return Me.createDateUtcField
        End Get
        Set(ByVal value As Date)
            Me.createDateUtcField = value
            Me.RaisePropertyChanged("CreateDateUtc")
        End Set
    End Property

    <XmlElement(Order:=2)>
    Public Property RemoteIpAddress() As String
        Get
            Return Me.remoteIpAddressField
        End Get
        Set(ByVal value As String)
            Me.remoteIpAddressField = value
            Me.RaisePropertyChanged("RemoteIpAddress")
        End Set
    End Property

    <XmlElement(Order:=3)>
    Public Property LocalIpAddress() As String
        Get
            Return Me.localIpAddressField
        End Get
        Set(ByVal value As String)
            Me.localIpAddressField = value
            Me.RaisePropertyChanged("LocalIpAddress")
        End Set
    End Property

    <XmlElement(Order:=4)>
    Public Property MachineName() As String
        Get
            Return Me.machineNameField
        End Get
        Set(ByVal value As String)
            Me.machineNameField = value
            Me.RaisePropertyChanged("MachineName")
        End Set
    End Property

    <XmlElement(Order:=5)>
    Public Property Type() As Byte
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As Byte)
            Me.typeField = value
            Me.RaisePropertyChanged("Type")
        End Set
    End Property

    <XmlElement(Order:=6)>
    Public Property Message() As String
        Get
            Return Me.messageField
        End Get
        Set(ByVal value As String)
            Me.messageField = value
            Me.RaisePropertyChanged("Message")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' LocalDocumentId and Logs are child elements, while the other five values are attributes of the
''' same element.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class InvoiceStatusWithLogInfo
    Implements System.ComponentModel.INotifyPropertyChanged

    Private localDocumentIdField As String

    ''' <summary>
    ''' Nothing by default; XmlElementAttribute writes one Logs element per item directly under this
    ''' element, with no wrapper around them.
    ''' </summary>
    Private logsField As InvoiceLogItem()

    ''' <summary>
    ''' Defaults to Draft, the first InvoiceStatus member, until it is assigned.
    ''' </summary>
    Private statusField As InvoiceStatus

    ''' <summary>
    ''' Kept apart from Status and set on its own; nothing here keeps the two consistent with each
    ''' other.
    ''' </summary>
    Private statusCodeField As Integer

    Private invoiceIdField As String

    Private messageField As String

    ''' <summary>
    ''' Zero by default; like StatusCode it is always written as an attribute, so zero is sent even
    ''' when it was never set.
    ''' </summary>
    Private envelopeStatusCodeField As Integer

    <XmlElement(Order:=0)>
    Public Property LocalDocumentId() As String
        Get
            Return Me.localDocumentIdField
        End Get
        Set(ByVal value As String)
            Me.localDocumentIdField = value
            Me.RaisePropertyChanged("LocalDocumentId")
        End Set
    End Property

    <XmlElementAttribute("Logs", Order:=1)>
    Public Property Logs() As InvoiceLogItem()
        Get
            Return Me.logsField
        End Get
        Set(ByVal value As InvoiceLogItem())
            Me.logsField = value
            Me.RaisePropertyChanged("Logs")
        End Set
    End Property

    <XmlAttribute()>
    Public Property Status() As InvoiceStatus
        Get
            Return Me.statusField
        End Get
        Set(ByVal value As InvoiceStatus)
            Me.statusField = value
            Me.RaisePropertyChanged("Status")
        End Set
    End Property

    <XmlAttribute()>
    Public Property StatusCode() As Integer
        Get
            Return Me.statusCodeField
        End Get
        Set(ByVal value As Integer)
            Me.statusCodeField = value
            Me.RaisePropertyChanged("StatusCode")
        End Set
    End Property

    <XmlAttribute()>
    Public Property InvoiceId() As String
        Get
            Return Me.invoiceIdField
        End Get
        Set(ByVal value As String)
            Me.invoiceIdField = value
            Me.RaisePropertyChanged("InvoiceId")
        End Set
    End Property

    <XmlAttribute()>
    Public Property Message() As String
        Get
            Return Me.messageField
        End Get
        Set(ByVal value As String)
            Me.messageField = value
            Me.RaisePropertyChanged("Message")
        End Set
    End Property

    <XmlAttribute()>
    Public Property EnvelopeStatusCode() As Integer
        Get
            Return Me.envelopeStatusCodeField
        End Get
        Set(ByVal value As Integer)
            Me.envelopeStatusCodeField = value
            Me.RaisePropertyChanged("EnvelopeStatusCode")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Carried inside ViewResult.Verification; Data and SigningDate are elements and IsVerified is an
''' attribute.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class VerificationResult
    Implements System.ComponentModel.INotifyPropertyChanged

    Private dataField As String

    ''' <summary>
    ''' Nullable, so Nothing means no date; the property's IsNullable setting writes that case as an
    ''' xsi:nil element.
    ''' </summary>
    Private signingDateField As Nullable(Of Date)

    ''' <summary>
    ''' False by default, so a VerificationResult filled without this flag reads as not verified.
    ''' </summary>
    Private isVerifiedField As Boolean

    <XmlElement(Order:=0)>
    Public Property Data() As String
        Get
            Return Me.dataField
        End Get
        Set(ByVal value As String)
            Me.dataField = value
            Me.RaisePropertyChanged("Data")
        End Set
    End Property

    <XmlElement(IsNullable:=True, Order:=1)>
    Public Property SigningDate() As Nullable(Of Date)
        Get
            Return Me.signingDateField
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me.signingDateField = value
            Me.RaisePropertyChanged("SigningDate")
        End Set
    End Property

    <XmlAttribute()>
    Public Property IsVerified() As Boolean
        Get
            Return Me.isVerifiedField
        End Get
        Set(ByVal value As Boolean)
            Me.isVerifiedField = value
            Me.RaisePropertyChanged("IsVerified")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Holds the HTML text, a nested VerificationResult and a flag, in element order 0 to 2.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class ViewResult
    Implements System.ComponentModel.INotifyPropertyChanged

    Private htmlField As String

    ''' <summary>
    ''' Nothing until set; because IsNullable is not set on the property, a Nothing value leaves the
    ''' Verification element out of the XML.
    ''' </summary>
    Private verificationField As VerificationResult

    ''' <summary>
    ''' Written as an element rather than as an attribute, unlike most Boolean flags in this file,
    ''' so it comes third, after Html and Verification.
    ''' </summary>
    Private isUsingDefaultXsltField As Boolean

    <XmlElement(Order:=0)>
    Public Property Html() As String
        Get
            Return Me.htmlField
        End Get
        Set(ByVal value As String)
            Me.htmlField = value
            Me.RaisePropertyChanged("Html")
        End Set
    End Property

    <XmlElement(Order:=1)>
    Public Property Verification() As VerificationResult
        Get
            Return Me.verificationField
        End Get
        Set(ByVal value As VerificationResult)
            Me.verificationField = value
            Me.RaisePropertyChanged("Verification")
        End Set
    End Property

    <XmlElement(Order:=2)>
    Public Property IsUsingDefaultXslt() As Boolean
        Get
            Return Me.isUsingDefaultXsltField
        End Get
        Set(ByVal value As Boolean)
            Me.isUsingDefaultXsltField = value
            Me.RaisePropertyChanged("IsUsingDefaultXslt")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Both values are string attributes, left out of the XML when Nothing, so their order carries no
''' meaning.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class InvoiceIdentity
    Implements System.ComponentModel.INotifyPropertyChanged

    Private idField As String

    Private numberField As String

    <XmlAttribute()>
    Public Property Id() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
            Me.RaisePropertyChanged("Id")
        End Set
    End Property

    <XmlAttribute()>
    Public Property Number() As String
        Get
            Return Me.numberField
        End Get
        Set(ByVal value As String)
            Me.numberField = value
            Me.RaisePropertyChanged("Number")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' All four values are attributes, so their order in the XML carries no meaning.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class DocumentResponseStatusInfo
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Defaults to None, the first DocumentResponseEntityStatus member, which is also what Status
    ''' reads as when the attribute is absent on reading.
    ''' </summary>
    Private statusField As DocumentResponseEntityStatus

    Private statusCodeField As Integer

    Private invoiceIdField As String

    Private messageField As String

    <XmlAttribute()>
    Public Property Status() As DocumentResponseEntityStatus
        Get
            Return Me.statusField
        End Get
        Set(ByVal value As DocumentResponseEntityStatus)
            Me.statusField = value
            Me.RaisePropertyChanged("Status")
        End Set
    End Property

    <XmlAttribute()>
    Public Property StatusCode() As Integer
        Get
            Return Me.statusCodeField
        End Get
        Set(ByVal value As Integer)
            Me.statusCodeField = value
            Me.RaisePropertyChanged("StatusCode")
        End Set
    End Property

    <XmlAttribute()>
    Public Property InvoiceId() As String
        Get
            Return Me.invoiceIdField
        End Get
        Set(ByVal value As String)
            Me.invoiceIdField = value
            Me.RaisePropertyChanged("InvoiceId")
        End Set
    End Property

    <XmlAttribute()>
    Public Property Message() As String
        Get
            Return Me.messageField
        End Get
        Set(ByVal value As String)
            Me.messageField = value
            Me.RaisePropertyChanged("Message")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' The state of an invoice, in InvoiceStatusInfo and InvoiceStatusWithLogInfo.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Enum InvoiceStatus
    ''' <summary>
    ''' Value 0, so any InvoiceStatus field that is never assigned reads as Draft.
    ''' </summary>
    Draft
    ''' <summary>
    ''' Implicit values run from 0 to 4 in declaration order; the XML uses the names, so renaming a
    ''' member breaks reading of values written under the old name.
    ''' </summary>
    Canceled
    Sent
    Approved
    Declined
End Enum

''' <summary>
''' The answer given to a received invoice in DocumentResponseInfo.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Enum DocumentResponseStatus
    ''' <summary>
    ''' Value 0, so DocumentResponseInfo.ResponseStatus reads as Accepted until it is set.
    ''' </summary>
    Accepted
    Declined
    Taken
End Enum

''' <summary>
''' The state of an answer sent with SendDocumentResponse, in DocumentResponseStatusInfo.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Enum DocumentResponseEntityStatus
    ''' <summary>
    ''' Value 0, so DocumentResponseStatusInfo.Status reads as None until it is set.
    ''' </summary>
    None
    Succeeded
    Failed
End Enum

''' <summary>
''' Which views an XSLT uploaded with SetXsltView renders.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Enum XsltViewType
    ''' <summary>
    ''' Value 0, so Invoice is the default of this enum.
    ''' </summary>
    Invoice
    DocumentResponse
End Enum

''' <summary>
''' The UBL invoice, with only the values this library reads: its number, UUID and issue date.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")>
Public Class InvoiceType
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Only three elements are mapped; XmlSerializer skips any other elements of an incoming
    ''' invoice when reading, so writing the object back emits only these three.
    ''' </summary>
    Private idField As String

    Private uuidField As String

    ''' <summary>
    ''' A plain Date, so a missing IssueDate element leaves Date.MinValue.
    ''' </summary>
    Private issueDateField As Date

    ''' <summary>
    ''' The element belongs to the basic-components namespace, not to the invoice namespace set on
    ''' the type, so an element written in any other namespace is not matched on reading.
    ''' </summary>
    <XmlElement(Namespace:="urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2", Order:=0)>
    Public Property ID() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
            Me.RaisePropertyChanged("ID")
        End Set
    End Property

    <XmlElement(Namespace:="urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2", Order:=1)>
    Public Property UUID() As String
        Get
            Return Me.uuidField
        End Get
        Set(ByVal value As String)
            Me.uuidField = value
            Me.RaisePropertyChanged("UUID")
        End Set
    End Property

    ''' <summary>
    ''' DataType date writes only the calendar day in yyyy-MM-dd form, so any time part of the Date
    ''' is dropped.
    ''' </summary>
    <XmlElement(Namespace:="urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2", DataType:="date", Order:=2)>
    Public Property IssueDate() As Date
        Get
            Return Me.issueDateField
        End Get
        Set(ByVal value As Date)
            Me.issueDateField = value
            Me.RaisePropertyChanged("IssueDate")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' An invoice with the caller's own id for it.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class InvoiceInfo
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Nothing until set; without IsNullable, a Nothing value leaves the Invoice element out of the
    ''' XML.
    ''' </summary>
    Private invoiceField As InvoiceType

    ''' <summary>
    ''' Independent of Invoice.ID and Invoice.UUID; nothing here links these values to each other.
    ''' </summary>
    Private localDocumentIdField As String

    <XmlElement(Order:=0)>
    Public Property Invoice() As InvoiceType
        Get
            Return Me.invoiceField
        End Get
        Set(ByVal value As InvoiceType)
            Me.invoiceField = value
            Me.RaisePropertyChanged("Invoice")
        End Set
    End Property

    <XmlElement(Order:=1)>
    Public Property LocalDocumentId() As String
        Get
            Return Me.localDocumentIdField
        End Get
        Set(ByVal value As String)
            Me.localDocumentIdField = value
            Me.RaisePropertyChanged("LocalDocumentId")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Status of one invoice, laid out as InvoiceStatusWithLogInfo without its Logs.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class InvoiceStatusInfo
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' LocalDocumentId is the only child element; the five other values are attributes.
    ''' </summary>
    Private localDocumentIdField As String

    ''' <summary>
    ''' Draft when never assigned.
    ''' </summary>
    Private statusField As InvoiceStatus

    Private statusCodeField As Integer

    Private invoiceIdField As String

    Private messageField As String

    ''' <summary>
    ''' Zero when never assigned, and always sent as an attribute.
    ''' </summary>
    Private envelopeStatusCodeField As Integer

    <XmlElement(Order:=0)>
    Public Property LocalDocumentId() As String
        Get
            Return Me.localDocumentIdField
        End Get
        Set(ByVal value As String)
            Me.localDocumentIdField = value
            Me.RaisePropertyChanged("LocalDocumentId")
        End Set
    End Property

    <XmlAttribute()>
    Public Property Status() As InvoiceStatus
        Get
            Return Me.statusField
        End Get
        Set(ByVal value As InvoiceStatus)
            Me.statusField = value
            Me.RaisePropertyChanged("Status")
        End Set
    End Property

    <XmlAttribute()>
    Public Property StatusCode() As Integer
        Get
            Return Me.statusCodeField
        End Get
        Set(ByVal value As Integer)
            Me.statusCodeField = value
            Me.RaisePropertyChanged("StatusCode")
        End Set
    End Property

    <XmlAttribute()>
    Public Property InvoiceId() As String
        Get
            Return Me.invoiceIdField
        End Get
        Set(ByVal value As String)
            Me.invoiceIdField = value
            Me.RaisePropertyChanged("InvoiceId")
        End Set
    End Property

    <XmlAttribute()>
    Public Property Message() As String
        Get
            Return Me.messageField
        End Get
        Set(ByVal value As String)
            Me.messageField = value
            Me.RaisePropertyChanged("Message")
        End Set
    End Property

    <XmlAttribute()>
    Public Property EnvelopeStatusCode() As Integer
        Get
            Return Me.envelopeStatusCodeField
        End Get
        Set(ByVal value As Integer)
            Me.envelopeStatusCodeField = value
            Me.RaisePropertyChanged("EnvelopeStatusCode")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' A registered e-invoice user: tax ID and alias.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class SystemUser
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Held as a string, so leading zeros survive; no length or digit check is made on it.
    ''' </summary>
    Private vknTcknField As String

    Private aliasField As String

    <XmlAttribute()>
    Public Property VknTckn() As String
        Get
            Return Me.vknTcknField
        End Get
        Set(ByVal value As String)
            Me.vknTcknField = value
            Me.RaisePropertyChanged("VknTckn")
        End Set
    End Property

    ''' <summary>
    ''' Alias is a Visual Basic keyword, so the property name is bracketed, while the XML attribute
    ''' and the PropertyChanged name use plain Alias.
    ''' </summary>
    <XmlAttribute()>
    Public Property [Alias]() As String
        Get
            Return Me.aliasField
        End Get
        Set(ByVal value As String)
            Me.aliasField = value
            Me.RaisePropertyChanged("Alias")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' One page of InvoiceInfo items, as the paged queries return it.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class PagedResponseOfInvoiceInfo
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Items are written as repeated Items elements directly under this element; a Nothing array
    ''' writes none of them.
    ''' </summary>
    Private itemsField As InvoiceInfo()

    Private pageIndexField As Integer

    ''' <summary>
    ''' PageIndex, TotalCount and TotalPages are kept as received; nothing here checks that Items
    ''' fits them or that PageIndex is below TotalPages.
    ''' </summary>
    Private totalCountField As Integer

    Private totalPagesField As Integer

    <XmlElementAttribute("Items", Order:=0)>
    Public Property Items() As InvoiceInfo()
        Get
            Return Me.itemsField
        End Get
        Set(ByVal value As InvoiceInfo())
            Me.itemsField = value
            Me.RaisePropertyChanged("Items")
        End Set
    End Property

    <XmlAttribute()>
    Public Property PageIndex() As Integer
        Get
            Return Me.pageIndexField
        End Get
        Set(ByVal value As Integer)
            Me.pageIndexField = value
            Me.RaisePropertyChanged("PageIndex")
        End Set
    End Property

    <XmlAttribute()>
    Public Property TotalCount() As Integer
        Get
            Return Me.totalCountField
        End Get
        Set(ByVal value As Integer)
            Me.totalCountField = value
            Me.RaisePropertyChanged("TotalCount")
        End Set
    End Property

    <XmlAttribute()>
    Public Property TotalPages() As Integer
        Get
            Return Me.totalPagesField
        End Get
        Set(ByVal value As Integer)
            Me.totalPagesField = value
            Me.RaisePropertyChanged("TotalPages")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' One page of SystemUser items, as the paged queries return it.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>
<DesignerCategory("code")>
<XmlType(Namespace:="http://tempuri.org/")>
Public Class PagedResponseOfSystemUser
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Same layout and XML form as PagedResponseOfInvoiceInfo; only the item type differs.
    ''' </summary>
    Private itemsField As SystemUser()

    Private pageIndexField As Integer

    ''' <summary>
    ''' Kept as received, unchecked against Items, just as in PagedResponseOfInvoiceInfo.
    ''' </summary>
    Private totalCountField As Integer

    Private totalPagesField As Integer

    <XmlElementAttribute("Items", Order:=0)>
    Public Property Items() As SystemUser()
        Get
            Return Me.itemsField
        End Get
        Set(ByVal value As SystemUser())
            Me.itemsField = value
            Me.RaisePropertyChanged("Items")
        End Set
    End Property

    <XmlAttribute()>
    Public Property PageIndex() As Integer
        Get
            Return Me.pageIndexField
        End Get
        Set(ByVal value As Integer)
            Me.pageIndexField = value
            Me.RaisePropertyChanged("PageIndex")
        End Set
    End Property

    <XmlAttribute()>
    Public Property TotalCount() As Integer
        Get
            Return Me.totalCountField
        End Get
        Set(ByVal value As Integer)
            Me.totalCountField = value
            Me.RaisePropertyChanged("TotalCount")
        End Set
    End Property

    <XmlAttribute()>
    Public Property TotalPages() As Integer
        Get
            Return Me.totalPagesField
        End Get
        Set(ByVal value As Integer)
            Me.totalPagesField = value
            Me.RaisePropertyChanged("TotalPages")
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
