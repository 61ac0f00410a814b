''' <summary>
''' Each test hosts a new stand-in service on a free loopback port and reaches it through
''' IntegrationClient over HTTP.
''' </summary>
Public Class IntegrationClientTests
    Implements IDisposable

    Private ReadOnly address As String
    Private ReadOnly host As ServiceHost
    Private ReadOnly client As IntegrationClient

    ''' <summary>
    ''' Asks the OS for a free loopback port by binding to port 0, reads the assigned port, then
    ''' releases it so the service host can bind that port. Each test gets its own host, reading the
    ''' users.txt file copied beside the test binaries.
    ''' </summary>
    Public Sub New()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        address = "http://127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port & "/Integration"
        listener.Stop()
        host = IntegrationService.Start(address, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.txt"))
        client = New IntegrationClient(New BasicHttpBinding(), New EndpointAddress(address))
    End Sub

    ''' <summary>
    ''' Abort ends the channel without a graceful close, so disposal does not throw when a test has
    ''' left it faulted. Closing the host then frees the port for the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        client.Abort()
        host.Close()
    End Sub

    ''' <summary>
    ''' Builds a minimal outgoing invoice. For example, Invoice("ABC2026000000002") has
    ''' LocalDocumentId "L-ABC2026000000002", which the outbox tests read back. When uuid is
    ''' Nothing, the service assigns its own GUID as the Id.
    ''' </summary>
    Private Shared Function Invoice(id As String, Optional uuid As String = Nothing) As InvoiceInfo
        Return New InvoiceInfo With {.LocalDocumentId = "L-" & id, .Invoice = New InvoiceType With {.ID = id, .UUID = uuid, .IssueDate = Date.Today}}
    End Function

    ''' <summary>
    ''' Sends one invoice per number, without UUIDs, and returns the service-assigned Ids in the
    ''' order of the reply.
    ''' </summary>
    Private Function Send(ParamArray numbers As String()) As String()
        Return client.SendInvoice(numbers.Select(Function(n) Invoice(n)).ToArray()).Value.Select(Function(i) i.Id).ToArray()
    End Function

    ''' <summary>
    ''' Reads at most 10 newest inbox invoices, optionally marking them taken in the same call.
    ''' Items comes back as Nothing, not an empty array, when nothing matches, so callers that
    ''' expect emptiness wrap it with If(..., {}).
    ''' </summary>
    Private Function Newest(Optional setTaken As Boolean = False) As InvoiceInfo()
        Return client.GetInboxInvoices(New InboxInvoiceQueryModel With {.PageSize = 10, .OnlyNewestInvoices = True, .SetTaken = setTaken}).Value.Items
    End Function

    ''' <summary>
    ''' Queries one id and takes the first entry of the reply.
    ''' </summary>
    Private Function Status(id As String) As InvoiceStatus
        Return client.QueryOutboxInvoiceStatus({id}).Value(0).Status
    End Function

    <Fact>
    Public Sub ConnectsThroughAConfiguredEndpointAtAnotherAddress()
        ' Builds the client from the named endpoint configuration but overrides its address with
        ' this test's port.
        Using configured As New IntegrationClient("Integration", address)
            Assert.True(configured.IsEInvoiceUser("1234567890", Nothing).IsSucceded)
        End Using
    End Sub

    <Fact>
    Public Sub ChecksTaxIdsWithAndWithoutAlias()
        ' The tax id alone matches, and so does the alias listed for it. A different alias fails,
        ' and so does an unlisted tax id.
        Assert.True(client.IsEInvoiceUser("1234567890", Nothing).Value)
        Assert.True(client.IsEInvoiceUser("1234567890", "urn:mail:sales@example.com").Value)
        Assert.False(client.IsEInvoiceUser("1234567890", "urn:mail:other@example.com").Value)
        Assert.False(client.IsEInvoiceUser("1111111111", Nothing).Value)
    End Sub

    <Fact>
    Public Sub ListsUsersPageByPage()
        ' PageIndex counts from zero. With 4 users and PageSize 3, page 0 holds 3 users and page 1
        ' holds the last one, so TotalPages is 2.
        Dim page = client.GetEInvoiceUsers(New PagedQueryContext With {.PageIndex = 1, .PageSize = 3}).Value
        Assert.Equal(4, page.TotalCount)
        Assert.Equal(2, page.TotalPages)
        Assert.Equal("9876543210", page.Items.Single().VknTckn)
    End Sub

    <Fact>
    Public Sub ValidatesAnInvoice()
        Dim reply = client.ValidateInvoice(Invoice("ABC2026000000001", Guid.NewGuid().ToString()).Invoice)
        Assert.True(reply.IsSucceded AndAlso reply.Value)
        ' A lowercase ID fails validation, but the call itself succeeds. The verdict is in Value
        ' and the reason is in Message.
        reply = client.ValidateInvoice(Invoice("abc2026000000001").Invoice)
        Assert.True(reply.IsSucceded)
        Assert.False(reply.Value)
        Assert.Contains("ID", reply.Message)
    End Sub

    <Fact>
    Public Sub SendsInvoices()
        Dim uuid = Guid.NewGuid().ToString()
        ' The first invoice keeps the UUID the caller supplied as its Id. The second has none, so
        ' the service gives it a generated GUID and echoes the invoice ID as Number.
        Dim reply = client.SendInvoice({Invoice("ABC2026000000001", uuid), Invoice("ABC2026000000002")})
        Assert.True(reply.IsSucceded)
        Assert.Equal(uuid, reply.Value(0).Id)
        Assert.Equal("ABC2026000000002", reply.Value(1).Number)
        Assert.True(Guid.TryParse(reply.Value(1).Id, Nothing))
        Assert.Equal(InvoiceStatus.Sent, Status(reply.Value(1).Id))
    End Sub

    <Fact>
    Public Sub KeepsDraftsThenSendsOrCancelsThem()
        ' Drafts are stored with Draft status but do not appear in the inbox until SendDraft moves
        ' them to Sent. CancelDraft moves them to Canceled instead.
        Dim ids = client.SaveAsDraft({Invoice("ABC2026000000001"), Invoice("ABC2026000000002")}).Value.Select(Function(i) i.Id).ToArray()
        Assert.Equal(InvoiceStatus.Draft, Status(ids(0)))
        Assert.Empty(If(Newest(), {}))
        Assert.True(client.SendDraft({ids(0)}).Value)
        Assert.True(client.CancelDraft({ids(1)}).Value)
        Assert.Equal(InvoiceStatus.Sent, Status(ids(0)))
        Assert.Equal(InvoiceStatus.Canceled, Status(ids(1)))
        Assert.Equal(ids(0), Newest().Single().Invoice.UUID)
    End Sub

    <Fact>
    Public Sub FollowsSentInvoices()
        Dim ids = Send("ABC2026000000001", "ABC2026000000002", "ABC2026000000003")
        ' Two of the three ids pass the id filter, and the time window around now admits both.
        ' Page 1 of size 1 is therefore the second match, ids(2). TotalCount counts all matches,
        ' not the size of the page.
        Dim page = client.GetOutboxInvoices(New InvoiceQueryModel With {.InvoiceIds = {ids(0), ids(2)}, .PageSize = 1, .PageIndex = 1,
            .ExecutionStartDate = Date.Now.AddMinutes(-1), .ExecutionEndDate = Date.Now.AddMinutes(1)}).Value
        Assert.Equal(2, page.TotalCount)
        Assert.Equal("ABC2026000000003", page.Items.Single().Invoice.ID)
        ' With a start date in the future nothing matches, so Items is Nothing.
        Assert.Null(client.GetOutboxInvoices(New InvoiceQueryModel With {.PageSize = 5, .ExecutionStartDate = Date.Now.AddMinutes(1)}).Value.Items)
        Assert.Equal("L-ABC2026000000002", client.GetOutboxInvoice(ids(1)).Value.LocalDocumentId)
        Dim status = client.QueryOutboxInvoiceStatus({ids(1)}).Value.Single()
        Assert.Equal(InvoiceStatus.Sent, status.Status)
        ' StatusCode carries the numeric value of the same enum.
        Assert.Equal(CInt(InvoiceStatus.Sent), status.StatusCode)
        Assert.Equal("L-ABC2026000000002", status.LocalDocumentId)
        Assert.Equal("Sent.", client.GetOutboxInvoiceStatusWithLogs({ids(1)}).Value.Single().Logs.Single().Message)
    End Sub

    <Fact>
    Public Sub ReadsReceivedInvoices()
        Dim id = Send("ABC2026000000001").Single()
        ' A sent invoice also shows up in this service's inbox. Taking it with setTaken removes it
        ' from the newest list, so the next read returns Nothing. The logs then hold "Sent."
        ' followed by "Taken.".
        Assert.Equal(id, Newest(setTaken:=True).Single().Invoice.UUID)
        Assert.Null(Newest())
        Assert.Equal("ABC2026000000001", client.GetInboxInvoice(id).Value.Invoice.ID)
        Assert.Equal(InvoiceStatus.Sent, client.QueryInboxInvoiceStatus({id}).Value.Single().Status)
        Assert.Equal({"Sent.", "Taken."}, client.GetInboxInvoiceStatusWithLogs({id}).Value.Single().Logs.Select(Function(l) l.Message))
    End Sub

    <Fact>
    Public Sub MarksReceivedInvoicesTaken()
        Dim ids = Send("ABC2026000000001", "ABC2026000000002")
        Assert.True(client.SetInvoicesTaken({ids(0)}).Value)
        Assert.Equal(ids(1), Newest().Single().Invoice.UUID)
    End Sub

    <Fact>
    Public Sub AnswersReceivedInvoicesAndFollowsTheAnswers()
        Dim ids = Send("ABC2026000000001", "ABC2026000000002", "ABC2026000000003", "ABC2026000000004")
        ' Accepted turns the invoice Approved, Declined turns it Declined, and Taken only removes
        ' it from the newest list. ids(3) gets no answer, so its response status is None, while
        ' ids(1) reports Succeeded.
        Dim reply = client.SendDocumentResponse({
            New DocumentResponseInfo With {.InvoiceId = ids(0), .ResponseStatus = DocumentResponseStatus.Accepted},
            New DocumentResponseInfo With {.InvoiceId = ids(1), .ResponseStatus = DocumentResponseStatus.Declined, .Reason = "Wrong price",
                .LineResponses = {New LineResponseInfo With {.LineNumber = 2, .Description = "Price is 10"}}},
            New DocumentResponseInfo With {.InvoiceId = ids(2), .ResponseStatus = DocumentResponseStatus.Taken}})
        Assert.True(reply.IsSucceded AndAlso reply.Value)
        Assert.Equal(InvoiceStatus.Approved, Status(ids(0)))
        Assert.Equal(InvoiceStatus.Declined, Status(ids(1)))
        Assert.DoesNotContain(ids(2), Newest().Select(Function(i) i.Invoice.UUID))
        Assert.Equal({DocumentResponseEntityStatus.Succeeded, DocumentResponseEntityStatus.None},
                     client.QueryDocumentResponseStatus({ids(1), ids(3)}).Value.Select(Function(s) s.Status).ToArray())
    End Sub

    <Fact>
    Public Sub ShowsInvoicesAndAnswersAsHtml()
        Dim id = Send("ABC2026000000001").Single()
        client.SendDocumentResponse({New DocumentResponseInfo With {.InvoiceId = id, .ResponseStatus = DocumentResponseStatus.Declined, .Reason = "Late"}})
        ' The inbox and outbox views of the same invoice both render with the default stylesheet
        ' as an HTML table.
        For Each view In {client.GetInboxInvoiceView(id), client.GetOutboxInvoiceView(id)}
            Assert.True(view.Value.IsUsingDefaultXslt)
            Assert.Contains("<td>ABC2026000000001</td>", view.Value.Html)
        Next
        Assert.Contains("<td>Late</td>", client.GetOutboxInvoiceResponseView(id).Value.Html)
    End Sub

    <Fact>
    Public Sub RendersViewsWithAnUploadedXslt()
        Dim id = Send("ABC2026000000001").Single()
        ' Uploads a stylesheet with text output, so the view's Html is exactly the rendered text
        ' and IsUsingDefaultXslt turns false.
        Assert.True(client.SetXsltView(XsltViewType.Invoice, "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform' " &
            "xmlns:cbc='urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2'><xsl:output method='text'/>" &
            "<xsl:template match='/'>Invoice <xsl:value-of select='//cbc:ID'/></xsl:template></xsl:stylesheet>").Value)
        Dim view = client.GetOutboxInvoiceView(id).Value
        Assert.False(view.IsUsingDefaultXslt)
        Assert.Equal("Invoice ABC2026000000001", view.Html)
    End Sub

    <Fact>
    Public Sub RefusesATaxIdThatIsNotAVknOrTckn()
        ' These are 9 digits, 12 digits, and 10 characters with a letter. Unlike validation, an
        ' invalid tax id fails the whole call.
        For Each taxId In {"123456789", "123456789012", "12345678a0"}
            Dim reply = client.IsEInvoiceUser(taxId, Nothing)
            Assert.False(reply.IsSucceded)
            Assert.Contains("10 digits", reply.Message)
        Next
    End Sub

    <Fact>
    Public Sub RefusesInvalidInvoicesAndTheWholeBatchThatHoldsOne()
        ' Clearing IssueDate makes this invoice invalid. Placed in a batch, it makes the whole
        ' batch fail. The valid invoice with the same UUID then succeeds alone, which shows
        ' nothing from the failed batch was stored. Reusing that UUID for a draft is refused, and
        ' the outbox holds exactly one invoice.
        Dim noDate = Invoice("ABC2026000000002")
        noDate.Invoice.IssueDate = Nothing
        Assert.Contains("UUID", client.ValidateInvoice(Invoice("ABC2026000000001", "not-a-guid").Invoice).Message)
        Assert.Contains("IssueDate", client.ValidateInvoice(noDate.Invoice).Message)
        Dim uuid = Guid.NewGuid().ToString()
        Dim reply = client.SendInvoice({Invoice("ABC2026000000001", uuid), noDate})
        Assert.False(reply.IsSucceded)
        Assert.Contains("IssueDate", reply.Message)
        Assert.True(client.SendInvoice({Invoice("ABC2026000000001", uuid)}).IsSucceded)
        Assert.Contains("already stored", client.SaveAsDraft({Invoice("ABC2026000000003", uuid)}).Message)
        Assert.Equal(1, client.GetOutboxInvoices(New InvoiceQueryModel With {.PageSize = 5}).Value.TotalCount)
    End Sub

    <Fact>
    Public Sub RefusesToSendOrCancelWhatIsNoLongerADraft()
        Dim ids = client.SaveAsDraft({Invoice("ABC2026000000001"), Invoice("ABC2026000000002")}).Value.Select(Function(i) i.Id).ToArray()
        client.SendDraft({ids(0)})
        ' ids(0) was already sent, so cancelling both fails as a whole and ids(1) stays a draft.
        ' Sending ids(0) a second time also fails.
        Dim reply = client.CancelDraft({ids(1), ids(0)})
        Assert.False(reply.IsSucceded)
        Assert.Contains("not a draft", reply.Message)
        Assert.Equal(InvoiceStatus.Draft, Status(ids(1)))
        Assert.False(client.SendDraft({ids(0)}).IsSucceded)
    End Sub

    <Fact>
    Public Sub RefusesUnknownInvoiceIds()
        ' A draft id is unknown to the inbox and to SetInvoicesTaken. A status query that contains
        ' one unknown id fails entirely.
        Dim draft = client.SaveAsDraft({Invoice("ABC2026000000001")}).Value.Single().Id
        Assert.Contains("Unknown invoice id", client.GetOutboxInvoice(Guid.NewGuid().ToString()).Message)
        Assert.False(client.GetInboxInvoice(draft).IsSucceded)
        Assert.False(client.SetInvoicesTaken({draft}).IsSucceded)
        Assert.False(client.QueryOutboxInvoiceStatus({draft, "x"}).IsSucceded)
    End Sub

    <Fact>
    Public Sub FailsASecondAnswerAndKeepsTheFirst()
        Dim id = Send("ABC2026000000001").Single()
        client.SendDocumentResponse({New DocumentResponseInfo With {.InvoiceId = id, .ResponseStatus = DocumentResponseStatus.Accepted}})
        ' The second answer returns a False Value. Its status records Failed with the reason,
        ' while the first answer stays in force in both the status and the response view.
        Assert.False(client.SendDocumentResponse({New DocumentResponseInfo With {.InvoiceId = id, .ResponseStatus = DocumentResponseStatus.Declined}}).Value)
        Dim state = client.QueryDocumentResponseStatus({id}).Value.Single()
        Assert.Equal(DocumentResponseEntityStatus.Failed, state.Status)
        Assert.Contains("already answered", state.Message)
        Assert.Equal(InvoiceStatus.Approved, Status(id))
        Assert.Contains("<td>Accepted</td>", client.GetOutboxInvoiceResponseView(id).Value.Html)
    End Sub

    <Fact>
    Public Sub RefusesAnXsltThatDoesNotCompileAndAViewOfNoAnswer()
        Dim id = Send("ABC2026000000001").Single()
        ' An unknown XSL element fails to compile, so the upload is refused and views keep the
        ' default stylesheet. A response view of an unanswered invoice is refused.
        Dim reply = client.SetXsltView(XsltViewType.Invoice, "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'><xsl:bogus/></xsl:stylesheet>")
        Assert.False(reply.IsSucceded)
        Assert.False(String.IsNullOrEmpty(reply.Message))
        Assert.True(client.GetOutboxInvoiceView(id).Value.IsUsingDefaultXslt)
        Assert.Contains("no answer", client.GetOutboxInvoiceResponseView(id).Message)
    End Sub

    <Fact>
    Public Sub PagesPastTheEndAreEmptyAndBadPagingIsRefused()
        ' Page 2 of size 2 would start at the fifth of 4 users, so Items is Nothing while
        ' TotalCount stays 4. A page size of 0 and a negative index are refused.
        Dim page = client.GetEInvoiceUsers(New PagedQueryContext With {.PageIndex = 2, .PageSize = 2}).Value
        Assert.Null(page.Items)
        Assert.Equal(4, page.TotalCount)
        Assert.False(client.GetEInvoiceUsers(New PagedQueryContext With {.PageSize = 0}).IsSucceded)
        Assert.False(client.GetEInvoiceUsers(New PagedQueryContext With {.PageIndex = -1, .PageSize = 2}).IsSucceded)
    End Sub
End Class
