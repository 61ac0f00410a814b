' Example: checks whether a tax ID is an e-invoice user, sends one invoice with the given number
' issued today, and prints its identity, outbox status and HTML view.
' Usage: mono Example.exe <tax ID> <invoice number>
Module Program
    Function Main(args As String()) As Integer
        If args.Length <> 2 Then
            Console.WriteLine("Usage: Example.exe <tax ID> <invoice number>")
            Return 2
        End If
        Using client As New IntegrationClient()
            Dim user = client.IsEInvoiceUser(args(0), Nothing)
            If Not user.IsSucceded Then Return Refused(user)
            Console.WriteLine("E-invoice user: " & user.Value)
            Dim sent = client.SendInvoice({New InvoiceInfo With {.Invoice = New InvoiceType With {.ID = args(1), .IssueDate = Date.Today}}})
            If Not sent.IsSucceded Then Return Refused(sent)
            Dim id = sent.Value(0)
            Console.WriteLine("Sent: " & id.Number & " as " & id.Id)
            Dim status = client.QueryOutboxInvoiceStatus({id.Id})
            If Not status.IsSucceded Then Return Refused(status)
            Console.WriteLine("Status: " & status.Value(0).Status.ToString())
            Dim view = client.GetOutboxInvoiceView(id.Id)
            If Not view.IsSucceded Then Return Refused(view)
            Console.WriteLine(view.Value.Html)
        End Using
        Return 0
    End Function

    Private Function Refused(reply As Response) As Integer
        Console.WriteLine("Refused: " & reply.Message)
        Return 1
    End Function
End Module
