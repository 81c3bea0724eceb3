Imports System.IO
Imports Newtonsoft.Json
Imports Tax_Collector_App.TaxCollector

''' <summary>
''' Calls TaxCollectorHelper directly, with no form, against the servers that TaxServers starts.
''' </summary>
Public Class TaxServerCallTests
    ''' <summary>
    ''' By default this uses the sample memory ID and the production address; every helper it makes
    ''' uses the sample key.
    ''' </summary>
    Private Shared Function Helper(Optional memoryId As String = TaxServers.SampleMemoryId, Optional isSandBox As Boolean = False) As TaxCollectorHelper
        Return New TaxCollectorHelper(memoryId, TaxServers.SampleKey, isSandBox)
    End Function

    Private Shared Function Sample(name As String) As TaxCollectorInvoiceModel
        ' Reads a sample invoice from the invoices folder beside the tests.
        Return JsonConvert.DeserializeObject(Of TaxCollectorInvoiceModel)(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "invoices", name)))
    End Function

    <Fact>
    Public Async Function TheSandboxFlagAndTheSelfFlagChooseTheServerAddress() As Task
        ' This token comes from the sandbox server only.
        Dim sandboxToken = (Await Helper(isSandBox:=True).GET_TOKEN()).token

        ' The sandbox accepts the token it gave out itself.
        Assert.True((Await Helper(isSandBox:=True).GET_FISCAL_INFORMATION(sandboxToken)).success)
        ' The production server handed out no such token.
        Assert.Equal("توکن نامعتبر است", (Await Helper(isSandBox:=False).GET_FISCAL_INFORMATION(sandboxToken)).erorr)
        ' A trusted service provider's helper goes to the tsp API, which the stand-in, a self-tsp
        ' server, does not serve.
        Assert.Contains("404", (Await New TaxCollectorHelper(TaxServers.SampleMemoryId, TaxServers.SampleKey, False, isSelf:=False).GET_SERVER_INFORMATION()).erorr)
    End Function

    <Fact>
    Public Async Function TheCallsNoScreenUsesReturnTheServersAnswers() As Task
        Dim taxpayer = Helper()
        Dim token = (Await taxpayer.GET_TOKEN()).token

        Dim fiscal = Await taxpayer.GET_FISCAL_INFORMATION(token)
        Assert.Equal({"Sample Trading Co.", "ACTIVE", "10101234567"}, {fiscal.nameTrade, fiscal.fiscalStatus, fiscal.economicCode})
        Assert.Equal(10000000000.0, fiscal.saleThreshold)
        Dim buyer = Await taxpayer.GET_ECONOMIC_CODE_INFORMATION("10109876543")
        Assert.Equal({"Sample Buyer Ltd.", "ACTIVE", "LEGAL", "9876543210"}, {buyer.nameTrade, buyer.taxpayerStatus, buyer.taxpayerType, buyer.postalcodeTaxpayer})
        Dim page = Await taxpayer.GET_SERVICE_STUFF_LIST(2, 2)
        Assert.Equal({"2330001234581:9", "2720000012345:0"}, page.result.Select(Function(s) s.itemId & ":" & s.tax))

        Dim server = Await taxpayer.GET_SERVER_INFORMATION()
        ' Each invoice gets a new GUID as its UID, and the server's results carry it back so they
        ' can be matched to what was sent.
        Dim invoices = {"invoice-1001.json", "invoice-1002.json"}.Select(Function(name) New TaxCollectorComplexInvoiceModel With {.invoice = Sample(name), .uid = Guid.NewGuid().ToString()}).ToList()
        ' The public key and key ID from GET_SERVER_INFORMATION go into the enqueue together with
        ' the token.
        Dim sent = Await taxpayer.ENQUEUE_Multiple_Invoice(token, server.publicKeys_key, server.publicKeys_id, "INVOICE.V01", invoices)
        ' Both invoices were accepted, and the results list them in the order they were sent.
        Assert.Equal(invoices.Select(Function(i) i.uid), sent.Where(Function(s) s.success).Select(Function(s) s.uid))

        ' The first sample has no tax ID, so the server fails it; the second one's discount total
        ' disagrees with its line, a warning.
        Dim byUid = Await taxpayer.INQUIRY_BY_UID(token, invoices.Select(Function(i) New TaxCollectorUIDModel With {.uid = i.uid, .fiscalId = TaxServers.SampleMemoryId}).ToList())
        ' The UID inquiry returns the results in the same order as the enqueue, with the same
        ' reference numbers.
        Assert.Equal(sent.Select(Function(s) s.referenceNumber), byUid.result.Select(Function(r) r.referenceNumber))
        ' Each result reads as status:errors:warnings, so the first sample has one error and the
        ' second one warning.
        Assert.Equal({"FAILED:1:0", "SUCCESS:0:1"}, byUid.result.Select(Function(r) r.status & ":" & r.erorrs.Count & ":" & r.warnings.Count))
        Assert.Equal("tdis", byUid.result(1).warnings.Single().code)
        Assert.NotEmpty(byUid.result(1).confirmationReferenceId)

        ' Dates use yyyy-MM-dd; both sent invoices appear in today's list and in the range from
        ' yesterday to today, while a range long past succeeds with no results.
        Dim today = Date.Now.ToString("yyyy-MM-dd")
        Dim byTime = Await taxpayer.INQUIRY_BY_TIME(token, today)
        Dim byRange = Await taxpayer.INQUIRY_BY_TIME_RANGE(token, Date.Now.AddDays(-1).ToString("yyyy-MM-dd"), today)
        Dim beforehand = Await taxpayer.INQUIRY_BY_TIME_RANGE(token, "2020-01-01", "2020-12-31")
        For Each s In sent
            Assert.Contains(s.referenceNumber, byTime.result.Select(Function(r) r.referenceNumber))
            Assert.Contains(s.referenceNumber, byRange.result.Select(Function(r) r.referenceNumber))
        Next
        Assert.True(beforehand.success)
        Assert.Empty(beforehand.result)
    End Function

    <Fact>
    Public Async Function TheServersRefusalsReachTheCallerAsTheirDescriptions() As Task
        ' An unknown memory ID already fails at the token step, and erorr holds the server's
        ' description.
        Assert.Equal("اطلاعات حافظه مالیاتی ارسال شده یافت نشد", (Await Helper("Z99999").GET_TOKEN()).erorr)

        Dim taxpayer = Helper()
        ' An empty token is refused before any lookup.
        Assert.Equal("دسترسی برای ارسال این درخواست وجود ندارد", (Await taxpayer.INQUIRY_BY_REFERENCE_NUMBER("", {"any"})).erorr)

        Dim token = (Await taxpayer.GET_TOKEN()).token
        Dim unknown = Await taxpayer.INQUIRY_BY_REFERENCE_NUMBER(token, {"unknown"})
        ' An unknown reference number is not a refusal; its result has the status NOT_FOUND.
        Assert.Equal("NOT_FOUND", unknown.result.Single().status)

        Dim server = Await taxpayer.GET_SERVER_INFORMATION()
        Dim uid = Guid.NewGuid().ToString()
        Assert.True((Await taxpayer.ENQUEUE(token, server.publicKeys_key, server.publicKeys_id, "INVOICE.V01", uid, Sample("invoice-1002.json"))).success)
        ' Sending the same UID again gives success False, with the server's code in erorr.
        Dim again = Await taxpayer.ENQUEUE(token, server.publicKeys_key, server.publicKeys_id, "INVOICE.V01", uid, Sample("invoice-1002.json"))
        Assert.Equal({"False", "duplicate.request.uid"}, {again.success.ToString(), again.erorr})
    End Function
End Class
