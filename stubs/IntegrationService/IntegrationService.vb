''' <summary>
''' Stand-in for the e-invoice integration service, which can't be had here. One account that
''' receives what it sends, with all state in memory. Refusals are replies with IsSucceded False
''' and the reason in Message, never faults.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class IntegrationService
    Implements IIntegration

    Private Class Stored
        Public Info As InvoiceInfo
        Public Status As InvoiceStatus
        Public Saved As Date
        Public Taken As Boolean
        Public Logs As New List(Of InvoiceLogItem)
        Public Answer As DocumentResponseInfo
        Public AnswerState As DocumentResponseStatusInfo

        Public ReadOnly Property Id As String
            Get
                Return Info.Invoice.UUID
            End Get
        End Property

        Public Sub Log(message As String)
            Logs.Add(New InvoiceLogItem With {.CreateDateUtc = Date.UtcNow, .Message = message})
        End Sub
    End Class

    Private ReadOnly users As New List(Of SystemUser)
    Private ReadOnly invoices As New List(Of Stored)
    Private ReadOnly xslts As New Dictionary(Of XsltViewType, XslCompiledTransform)
    Private ReadOnly defaultXslt As New XslCompiledTransform()

    ''' <summary>
    ''' Reads the users file: one registered user a line, tax ID, a space, alias.
    ''' </summary>
    Public Sub New(usersFile As String)
        For Each line In File.ReadAllLines(usersFile).Where(Function(l) l.Trim() <> "")
            Dim parts = line.Trim().Split({" "c}, 2)
            users.Add(New SystemUser With {.VknTckn = parts(0), .Alias = If(parts.Length > 1, parts(1), Nothing)})
        Next
        defaultXslt.Load(<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
                             <xsl:template match="/">
                                 <html><body><table>
                                     <xsl:for-each select="//*[not(*)]|//@*">
                                         <tr><th><xsl:value-of select="local-name()"/></th><td><xsl:value-of select="."/></td></tr>
                                     </xsl:for-each>
                                 </table></body></html>
                             </xsl:template>
                         </xsl:stylesheet>.CreateReader())
    End Sub

    ''' <summary>
    ''' Hosts a new service over BasicHttpBinding at the address and opens it.
    ''' </summary>
    Public Shared Function Start(address As String, usersFile As String) As ServiceHost
        Dim host As New ServiceHost(New IntegrationService(usersFile), New Uri(address))
        host.AddServiceEndpoint(GetType(IIntegration), New BasicHttpBinding(), "")
        host.Open()
        Return host
    End Function

    Private Shared Function Refused(Of T As {Response, New})(message As String) As T
        Return New T With {.Message = message}
    End Function

    Private Shared Function Done(Optional value As Boolean = True) As FlagResponse
        Return New FlagResponse With {.IsSucceded = True, .Value = value}
    End Function

    ''' <summary>
    ''' Sets one page of the items on a PagedResponseOfInvoiceInfo or PagedResponseOfSystemUser
    ''' (late bound: both have the same members). Returns the reason when the paging is refused.
    ''' </summary>
    Private Shared Function Page(Of T)(items As IEnumerable(Of T), paging As PagedQueryContext, result As Object) As String
        If paging Is Nothing OrElse paging.PageSize < 1 Then Return "PageSize must be at least 1."
        If paging.PageIndex < 0 Then Return "PageIndex must not be negative."
        Dim all = items.ToList()
        result.Items = all.Skip(paging.PageIndex * paging.PageSize).Take(paging.PageSize).ToArray()
        result.PageIndex = paging.PageIndex
        result.TotalCount = all.Count
        result.TotalPages = (all.Count + paging.PageSize - 1) \ paging.PageSize
        Return Nothing
    End Function

    ''' <summary>
    ''' Why the invoice is not valid, or Nothing when it is.
    ''' </summary>
    Private Shared Function Invalid(invoice As InvoiceType) As String
        If invoice Is Nothing Then Return "No invoice was given."
        If invoice.ID Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(invoice.ID, "^[A-Z0-9]{3}[0-9]{13}$") Then
            Return "ID '" & invoice.ID & "' is not 3 capital letters or digits, a 4-digit year and a 9-digit serial."
        End If
        If Not String.IsNullOrEmpty(invoice.UUID) AndAlso Not Guid.TryParse(invoice.UUID, Nothing) Then Return "UUID '" & invoice.UUID & "' is not a GUID."
        If invoice.IssueDate = Date.MinValue Then Return "IssueDate is not set."
        Return Nothing
    End Function

    ''' <summary>
    ''' The invoices of the outbox (all) or of the inbox (those that were sent).
    ''' </summary>
    Private Function Box(inbox As Boolean) As IEnumerable(Of Stored)
        Return invoices.Where(Function(s) Not inbox OrElse s.Status >= InvoiceStatus.Sent)
    End Function

    ''' <summary>
    ''' Finds every id in the box into found. Returns the reason when one is unknown.
    ''' </summary>
    Private Function Find(ids As IEnumerable(Of String), inbox As Boolean, found As List(Of Stored)) As String
        For Each id In If(ids, {})
            Dim s = Box(inbox).FirstOrDefault(Function(x) String.Equals(x.Id, id, StringComparison.OrdinalIgnoreCase))
            If s Is Nothing Then Return "Unknown invoice id '" & id & "'."
            found.Add(s)
        Next
        Return Nothing
    End Function

    Public Function IsEInvoiceUser(vknTckn As String, [alias] As String) As FlagResponse Implements IIntegration.IsEInvoiceUser
        If vknTckn Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(vknTckn, "^([0-9]{10}|[0-9]{11})$") Then
            Return Refused(Of FlagResponse)("The tax ID must be 10 digits (VKN) or 11 digits (TCKN).")
        End If
        Return Done(users.Any(Function(u) u.VknTckn = vknTckn AndAlso (String.IsNullOrEmpty([alias]) OrElse u.Alias = [alias])))
    End Function

    Public Function GetEInvoiceUsers(pagination As PagedQueryContext) As SystemUsersResponse Implements IIntegration.GetEInvoiceUsers
        Dim result As New PagedResponseOfSystemUser()
        Dim reason = Page(users, pagination, result)
        If reason IsNot Nothing Then Return Refused(Of SystemUsersResponse)(reason)
        Return New SystemUsersResponse With {.IsSucceded = True, .Value = result}
    End Function

    Public Function ValidateInvoice(invoice As InvoiceType) As FlagResponse Implements IIntegration.ValidateInvoice
        Dim reason = Invalid(invoice)
        Return New FlagResponse With {.IsSucceded = True, .Value = reason Is Nothing, .Message = reason}
    End Function

    Private Function Store(batch As InvoiceInfo(), status As InvoiceStatus) As InvoiceIdentitiesResponse
        If batch Is Nothing OrElse batch.Length = 0 Then Return Refused(Of InvoiceIdentitiesResponse)("No invoices were given.")
        Dim uuids As New HashSet(Of String)(invoices.Select(Function(s) s.Id), StringComparer.OrdinalIgnoreCase)
        For Each info In batch
            Dim reason = Invalid(info?.Invoice)
            If reason Is Nothing AndAlso Not String.IsNullOrEmpty(info.Invoice.UUID) AndAlso Not uuids.Add(info.Invoice.UUID) Then
                reason = "UUID '" & info.Invoice.UUID & "' is already stored."
            End If
            If reason IsNot Nothing Then Return Refused(Of InvoiceIdentitiesResponse)(reason)
        Next
        For Each info In batch
            If String.IsNullOrEmpty(info.Invoice.UUID) Then info.Invoice.UUID = Guid.NewGuid().ToString()
            Dim s As New Stored With {.Info = info, .Status = status, .Saved = Date.UtcNow}
            s.Log(If(status = InvoiceStatus.Draft, "Saved as draft.", "Sent."))
            invoices.Add(s)
        Next
        Return New InvoiceIdentitiesResponse With {.IsSucceded = True,
            .Value = batch.Select(Function(i) New InvoiceIdentity With {.Id = i.Invoice.UUID, .Number = i.Invoice.ID}).ToArray()}
    End Function

    Public Function SendInvoice(invoices As InvoiceInfo()) As InvoiceIdentitiesResponse Implements IIntegration.SendInvoice
        Return Store(invoices, InvoiceStatus.Sent)
    End Function

    Public Function SaveAsDraft(invoices As InvoiceInfo()) As InvoiceIdentitiesResponse Implements IIntegration.SaveAsDraft
        Return Store(invoices, InvoiceStatus.Draft)
    End Function

    Private Function EndDrafts(ids As String(), status As InvoiceStatus, message As String) As FlagResponse
        Dim found As New List(Of Stored)
        Dim reason = Find(ids, False, found)
        Dim notDraft = found.FirstOrDefault(Function(s) s.Status <> InvoiceStatus.Draft)
        If reason Is Nothing AndAlso notDraft IsNot Nothing Then reason = "Invoice '" & notDraft.Id & "' is not a draft."
        If reason IsNot Nothing Then Return Refused(Of FlagResponse)(reason)
        For Each s In found
            s.Status = status
            If status = InvoiceStatus.Sent Then s.Saved = Date.UtcNow
            s.Log(message)
        Next
        Return Done()
    End Function

    Public Function SendDraft(invoiceIds As String()) As FlagResponse Implements IIntegration.SendDraft
        Return EndDrafts(invoiceIds, InvoiceStatus.Sent, "Sent.")
    End Function

    Public Function CancelDraft(invoiceIds As String()) As FlagResponse Implements IIntegration.CancelDraft
        Return EndDrafts(invoiceIds, InvoiceStatus.Canceled, "Canceled.")
    End Function

    Private Function List(query As InvoiceQueryModel, inbox As Boolean) As InvoicesResponse
        If query Is Nothing Then Return Refused(Of InvoicesResponse)("No query was given.")
        Dim listed = Box(inbox).Where(Function(s) (query.InvoiceIds Is Nothing OrElse query.InvoiceIds.Length = 0 OrElse query.InvoiceIds.Contains(s.Id, StringComparer.OrdinalIgnoreCase)) AndAlso
            (Not query.ExecutionStartDate.HasValue OrElse s.Saved >= query.ExecutionStartDate.Value.ToUniversalTime()) AndAlso
            (Not query.ExecutionEndDate.HasValue OrElse s.Saved <= query.ExecutionEndDate.Value.ToUniversalTime()))
        Dim inboxQuery = TryCast(query, InboxInvoiceQueryModel)
        If inbox AndAlso inboxQuery.OnlyNewestInvoices Then listed = listed.Where(Function(s) Not s.Taken)
        Dim stored = listed.ToList()
        Dim result As New PagedResponseOfInvoiceInfo()
        Dim reason = Page(stored.Select(Function(s) s.Info), query, result)
        If reason IsNot Nothing Then Return Refused(Of InvoicesResponse)(reason)
        If inbox AndAlso inboxQuery.SetTaken Then
            For Each s In stored.Where(Function(x) result.Items.Contains(x.Info))
                s.Taken = True
                s.Log("Taken.")
            Next
        End If
        Return New InvoicesResponse With {.IsSucceded = True, .Value = result}
    End Function

    Public Function GetOutboxInvoices(query As InvoiceQueryModel) As InvoicesResponse Implements IIntegration.GetOutboxInvoices
        Return List(query, False)
    End Function

    Public Function GetInboxInvoices(query As InboxInvoiceQueryModel) As InvoicesResponse Implements IIntegration.GetInboxInvoices
        Return List(query, True)
    End Function

    Private Function One(invoiceId As String, inbox As Boolean) As InvoiceResponse
        Dim found As New List(Of Stored)
        Dim reason = Find({invoiceId}, inbox, found)
        If reason IsNot Nothing Then Return Refused(Of InvoiceResponse)(reason)
        Return New InvoiceResponse With {.IsSucceded = True, .Value = found(0).Info}
    End Function

    Public Function GetOutboxInvoice(invoiceId As String) As InvoiceResponse Implements IIntegration.GetOutboxInvoice
        Return One(invoiceId, False)
    End Function

    Public Function GetInboxInvoice(invoiceId As String) As InvoiceResponse Implements IIntegration.GetInboxInvoice
        Return One(invoiceId, True)
    End Function

    Private Function QueryStatus(ids As String(), inbox As Boolean) As InvoiceStatusResponse
        Dim found As New List(Of Stored)
        Dim reason = Find(ids, inbox, found)
        If reason IsNot Nothing Then Return Refused(Of InvoiceStatusResponse)(reason)
        Return New InvoiceStatusResponse With {.IsSucceded = True, .Value = found.Select(Function(s) New InvoiceStatusInfo With {
            .Status = s.Status, .StatusCode = s.Status, .InvoiceId = s.Id, .LocalDocumentId = s.Info.LocalDocumentId}).ToArray()}
    End Function

    Private Function StatusWithLogs(ids As String(), inbox As Boolean) As InvoiceStatusWithLogResponse
        Dim found As New List(Of Stored)
        Dim reason = Find(ids, inbox, found)
        If reason IsNot Nothing Then Return Refused(Of InvoiceStatusWithLogResponse)(reason)
        Return New InvoiceStatusWithLogResponse With {.IsSucceded = True, .Value = found.Select(Function(s) New InvoiceStatusWithLogInfo With {
            .Status = s.Status, .StatusCode = s.Status, .InvoiceId = s.Id, .LocalDocumentId = s.Info.LocalDocumentId, .Logs = s.Logs.ToArray()}).ToArray()}
    End Function

    Public Function QueryOutboxInvoiceStatus(invoiceIds As String()) As InvoiceStatusResponse Implements IIntegration.QueryOutboxInvoiceStatus
        Return QueryStatus(invoiceIds, False)
    End Function

    Public Function QueryInboxInvoiceStatus(invoiceIds As String()) As InvoiceStatusResponse Implements IIntegration.QueryInboxInvoiceStatus
        Return QueryStatus(invoiceIds, True)
    End Function

    Public Function GetOutboxInvoiceStatusWithLogs(invoiceIds As String()) As InvoiceStatusWithLogResponse Implements IIntegration.GetOutboxInvoiceStatusWithLogs
        Return StatusWithLogs(invoiceIds, False)
    End Function

    Public Function GetInboxInvoiceStatusWithLogs(invoiceIds As String()) As InvoiceStatusWithLogResponse Implements IIntegration.GetInboxInvoiceStatusWithLogs
        Return StatusWithLogs(invoiceIds, True)
    End Function

    Public Function SetInvoicesTaken(invoices As String()) As FlagResponse Implements IIntegration.SetInvoicesTaken
        Dim found As New List(Of Stored)
        Dim reason = Find(invoices, True, found)
        If reason IsNot Nothing Then Return Refused(Of FlagResponse)(reason)
        For Each s In found
            s.Taken = True
            s.Log("Taken.")
        Next
        Return Done()
    End Function

    Public Function SendDocumentResponse(responses As DocumentResponseInfo()) As FlagResponse Implements IIntegration.SendDocumentResponse
        Dim allSucceeded = True
        For Each answer In If(responses, {})
            Dim found As New List(Of Stored)
            Dim reason = Find({answer.InvoiceId}, True, found)
            Dim s = found.FirstOrDefault()
            If reason Is Nothing AndAlso s.Status <> InvoiceStatus.Sent Then reason = "Invoice '" & s.Id & "' is already answered."
            Dim state = If(reason Is Nothing, DocumentResponseEntityStatus.Succeeded, DocumentResponseEntityStatus.Failed)
            If s IsNot Nothing Then s.AnswerState = New DocumentResponseStatusInfo With {.Status = state, .StatusCode = state,
                .InvoiceId = s.Id, .Message = If(reason, answer.ResponseStatus.ToString())}
            If reason IsNot Nothing Then
                allSucceeded = False
                Continue For
            End If
            s.Answer = answer
            If answer.ResponseStatus = DocumentResponseStatus.Accepted Then s.Status = InvoiceStatus.Approved
            If answer.ResponseStatus = DocumentResponseStatus.Declined Then s.Status = InvoiceStatus.Declined
            If answer.ResponseStatus = DocumentResponseStatus.Taken Then s.Taken = True
            s.Log("Answered: " & answer.ResponseStatus.ToString() & ".")
        Next
        Return Done(allSucceeded)
    End Function

    Public Function QueryDocumentResponseStatus(invoiceIds As String()) As DocumentResponseStatusResponse Implements IIntegration.QueryDocumentResponseStatus
        Dim found As New List(Of Stored)
        Dim reason = Find(invoiceIds, False, found)
        If reason IsNot Nothing Then Return Refused(Of DocumentResponseStatusResponse)(reason)
        Return New DocumentResponseStatusResponse With {.IsSucceded = True, .Value = found.Select(Function(s) If(s.AnswerState,
            New DocumentResponseStatusInfo With {.Status = DocumentResponseEntityStatus.None, .InvoiceId = s.Id})).ToArray()}
    End Function

    Public Function SetXsltView(type As XsltViewType, fileContent As String) As FlagResponse Implements IIntegration.SetXsltView
        Dim xslt As New XslCompiledTransform()
        Try
            xslt.Load(XmlReader.Create(New StringReader(If(fileContent, ""))))
        Catch ex As Exception
            Return Refused(Of FlagResponse)(ex.Message)
        End Try
        xslts(type) = xslt
        Return Done()
    End Function

    ''' <summary>
    ''' Serializes the value with XmlSerializer and renders it with the uploaded XSLT of the
    ''' type, else with the default one.
    ''' </summary>
    Private Function View(value As Object, type As XsltViewType) As InvoiceViewResponse
        Dim doc As New XDocument()
        Using writer = doc.CreateWriter()
            Dim serializer As New XmlSerializer(value.GetType())
            serializer.Serialize(writer, value)
        End Using
        Dim xslt As XslCompiledTransform = Nothing
        Dim isDefault = Not xslts.TryGetValue(type, xslt)
        Dim html As New StringWriter()
        Call If(xslt, defaultXslt).Transform(doc.CreateReader(), Nothing, html)
        Return New InvoiceViewResponse With {.IsSucceded = True, .Value = New ViewResult With {.Html = html.ToString(), .IsUsingDefaultXslt = isDefault}}
    End Function

    Private Function InvoiceView(invoiceId As String, inbox As Boolean) As InvoiceViewResponse
        Dim found As New List(Of Stored)
        Dim reason = Find({invoiceId}, inbox, found)
        If reason IsNot Nothing Then Return Refused(Of InvoiceViewResponse)(reason)
        Return View(found(0).Info.Invoice, XsltViewType.Invoice)
    End Function

    Public Function GetInboxInvoiceView(invoiceId As String) As InvoiceViewResponse Implements IIntegration.GetInboxInvoiceView
        Return InvoiceView(invoiceId, True)
    End Function

    Public Function GetOutboxInvoiceView(invoiceId As String) As InvoiceViewResponse Implements IIntegration.GetOutboxInvoiceView
        Return InvoiceView(invoiceId, False)
    End Function

    Public Function GetOutboxInvoiceResponseView(invoiceId As String) As InvoiceViewResponse Implements IIntegration.GetOutboxInvoiceResponseView
        Dim found As New List(Of Stored)
        Dim reason = Find({invoiceId}, False, found)
        If reason Is Nothing AndAlso found(0).Answer Is Nothing Then reason = "Invoice '" & invoiceId & "' has no answer."
        If reason IsNot Nothing Then Return Refused(Of InvoiceViewResponse)(reason)
        Return View(found(0).Answer, XsltViewType.DocumentResponse)
    End Function
End Class
