' Stand-in for the tax authority's taxpayer system, which can't be had here: a small HTTP server on
' 127.0.0.1 that does the server's work for each call TaxCollectorHelper makes, written from the
' helper's code. Registered taxpayers (memory ID, economic code, names, status, public key) and the
' goods and services catalogue come from taxpayers.json; its own RSA key, the tokens it hands out
' and the invoices it takes live in memory until it stops. Requests are served one at a time.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json.Linq
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Digests
Imports Org.BouncyCastle.Crypto.Encodings
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.Crypto.Modes
Imports Org.BouncyCastle.Crypto.Parameters
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.Utilities.Encoders
Imports Org.BouncyCastle.X509

Public Class Server
    Private Const ApiPath As String = "/api/self-tsp/"
    Private Shared ReadOnly TokenCalls As String() = {"sync/GET_FISCAL_INFORMATION", "sync/INQUIRY_BY_UID",
        "sync/INQUIRY_BY_REFERENCE_NUMBER", "sync/INQUIRY_BY_TIME", "sync/INQUIRY_BY_TIME_RANGE", "async/normal-enqueue"}

    Private ReadOnly Listener As New HttpListener()
    Private ReadOnly Taxpayers As List(Of JObject)
    Private ReadOnly Catalogue As JArray
    Private ReadOnly ServerKey As AsymmetricCipherKeyPair
    Private ReadOnly ServerKeyId As String = Guid.NewGuid().ToString()
    Private ReadOnly Tokens As New Dictionary(Of String, JObject)
    Private ReadOnly Invoices As New List(Of StoredInvoice)

    Private Class StoredInvoice
        Public Owner As String
        Public Time As Date
        Public Inquiry As JObject
    End Class

    Public Sub New(port As Integer, dataFile As String)
        Dim data = JObject.Parse(File.ReadAllText(dataFile))
        Taxpayers = data("taxpayers").Cast(Of JObject)().ToList()
        Catalogue = CType(data("catalogue"), JArray)
        Dim generator As New RsaKeyPairGenerator()
        generator.Init(New KeyGenerationParameters(New SecureRandom(), 2048))
        ' This key pair, like ServerKeyId, is made again on each start. A key id taken from
        ' GET_SERVER_INFORMATION before a restart is therefore refused with 5008 after it.
        ServerKey = generator.GenerateKeyPair()
        Listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim serving As New Threading.Thread(AddressOf ServeAll) With {.IsBackground = True}
        serving.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Close()
    End Sub

    Private Sub ServeAll()
        While Listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = Listener.GetContext()
            Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException
                Return
            End Try
            Dim path = context.Request.Url.AbsolutePath
            Dim answer As JObject = Nothing
            If path.Contains(ApiPath) Then
                Try
                    Dim body = JObject.Parse(New StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd())
                    answer = Serve(path.Substring(path.IndexOf(ApiPath) + ApiPath.Length), body, context.Request.Headers)
                Catch ex As Newtonsoft.Json.JsonReaderException
                    answer = Refusal("invalid.json.structure")
                Catch ex As Exception
                    answer = Refusal("bad.request")
                End Try
            End If
            ' The helper reads a refusal only from an answer with status 200.
            context.Response.StatusCode = If(answer Is Nothing, 404, 200)
            If answer IsNot Nothing Then
                Dim bytes = Encoding.UTF8.GetBytes(answer.ToString())
                context.Response.ContentType = "application/json"
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            End If
            context.Response.Close()
        End While
    End Sub

    Private Function Serve(callName As String, body As JObject, headers As Specialized.NameValueCollection) As JObject
        If callName = "sync/GET_SERVER_INFORMATION" Then Return ServerInformation()

        Dim header As New Dictionary(Of String, String) From {{"requestTraceId", headers("requestTraceId")}, {"timestamp", headers("timestamp")}}
        Dim holder As JObject = Nothing
        If TokenCalls.Contains(callName) Then
            Dim bearer = If(headers("Authorization"), "")
            If Not bearer.StartsWith("Bearer ") Then Return Refusal("un.authorized")
            header.Add("Authorization", bearer.Substring("Bearer ".Length))
            If Not Tokens.TryGetValue(header("Authorization"), holder) Then Return Refusal("invalid.token")
        End If

        ' The signer is the token's holder, else the taxpayer that the packet names, else any
        ' registered one.
        Dim packet = CType(body("packet"), JObject)
        Dim signers As IEnumerable(Of JObject) = Taxpayers
        If holder IsNot Nothing Then
            signers = {holder}
        ElseIf callName = "sync/GET_TOKEN" OrElse callName = "sync/GET_ECONOMIC_CODE_INFORMATION" Then
            Dim named = If(callName = "sync/GET_TOKEN", packet("data")("username"), packet("fiscalId")).Value(Of String)()
            Dim taxpayer = Find("memoryId", named)
            If taxpayer Is Nothing Then Return Refusal("fiscal.id.not.found")
            signers = {taxpayer}
        End If
        Dim signature = body("signature")?.Value(Of String)()
        Dim texts = SignedTexts(body, header)
        Dim signer = signers.FirstOrDefault(Function(t) texts.Any(Function(text) Verifies(text, signature, t)))
        If signer Is Nothing Then Return Refusal("signature.packet.in")

        Select Case callName
            Case "sync/GET_TOKEN"
                Dim token = Guid.NewGuid().ToString("N")
                Tokens.Add(token, signer)
                Return Answer(New JObject From {{"token", token}, {"expiresIn", 3600000}})
            Case "sync/GET_FISCAL_INFORMATION"
                Dim taxpayer = Find("memoryId", packet("fiscalId").Value(Of String)())
                If taxpayer Is Nothing Then Return Refusal("fiscal.id.not.found")
                Return Answer(Pick(taxpayer, "nameTrade", "fiscalStatus", "saleThreshold", "economicCode"))
            Case "sync/GET_ECONOMIC_CODE_INFORMATION"
                Dim taxpayer = Find("economicCode", packet("data")("economicCode").Value(Of String)())
                If taxpayer Is Nothing Then Return Failure("No taxpayer has this economic code.")
                Return Answer(Pick(taxpayer, "nameTrade", "taxpayerStatus", "taxpayerType", "postalcodeTaxpayer", "addressTaxpayer"))
            Case "sync/GET_SERVICE_STUFF_LIST"
                Dim page = packet("data")("page").Value(Of Integer)(), size = packet("data")("size").Value(Of Integer)()
                Return Answer(New JObject From {{"result", New JArray(Catalogue.Skip((page - 1) * size).Take(size))}})
            Case "sync/INQUIRY_BY_REFERENCE_NUMBER"
                Return Answer(New JArray(packet("data")("referenceNumber").Select(
                    Function(number) Found(Owned(holder).FirstOrDefault(Function(i) i.Inquiry("referenceNumber").Value(Of String)() = number.Value(Of String)()),
                                           number, Nothing, Nothing))))
            Case "sync/INQUIRY_BY_UID"
                Return Answer(New JArray(packet("data").Select(
                    Function(asked) Found(Owned(holder).FirstOrDefault(Function(i) i.Inquiry("uid").Value(Of String)() = asked("uid").Value(Of String)() AndAlso
                                                                                   i.Inquiry("fiscalId").Value(Of String)() = asked("fiscalId").Value(Of String)()),
                                          Nothing, asked("uid"), asked("fiscalId")))))
            Case "sync/INQUIRY_BY_TIME"
                If Not HasOnly(packet("data"), "time") Then Return Refusal("invalid.json.structure")
                Dim day As Date
                If Not Date.TryParse(packet("data")("time").ToString(), day) Then Return Refusal("invalid.format")
                Return Answer(New JArray(Owned(holder).Where(Function(i) i.Time.Date = day.Date).Select(Function(i) i.Inquiry)))
            Case "sync/INQUIRY_BY_TIME_RANGE"
                If Not HasOnly(packet("data"), "startDate", "endDate") Then Return Refusal("invalid.json.structure")
                Dim first, last As Date
                If Not Date.TryParse(packet("data")("startDate").ToString(), first) OrElse
                   Not Date.TryParse(packet("data")("endDate").ToString(), last) Then Return Refusal("invalid.format")
                Return Answer(New JArray(Owned(holder).Where(Function(i) i.Time.Date >= first.Date AndAlso i.Time.Date <= last.Date).Select(Function(i) i.Inquiry)))
            Case "async/normal-enqueue"
                Return New JObject From {{"result", New JArray(body("packets").Select(Function(p) Enqueue(CType(p, JObject), holder)))}}
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function ServerInformation() As JObject
        Dim key = Convert.ToBase64String(SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(ServerKey.Public).GetEncoded())
        Return Answer(New JObject From {
            {"serverTime", DateTimeOffset.UtcNow.ToUnixTimeMilliseconds()},
            {"publicKeys", New JArray(New JObject From {{"key", key}, {"id", ServerKeyId}, {"algorithm", "RSA"}, {"purpose", 1}})}})
    End Function

    ''' <summary>
    ''' Takes one packet: its key must be this server's, its uid new, its data must decrypt and its
    ''' dataSignature must be the holder's over the invoice.
    ''' </summary>
    Private Function Enqueue(packet As JObject, holder As JObject) As JObject
        Dim uid = packet("uid").Value(Of String)()
        Dim refused = Function(code As Integer, detail As String) New JObject From {
            {"uid", uid}, {"referenceNumber", Nothing}, {"errorCode", code}, {"errorDetail", detail}}
        If packet("encryptionKeyId").Value(Of String)() <> ServerKeyId Then Return refused(5008, "encryption.key.id.not.valid")
        If Invoices.Any(Function(i) i.Inquiry("uid").Value(Of String)() = uid) Then Return refused(5005, "duplicate.request.uid")
        Dim invoice As JObject
        Try
            invoice = JObject.Parse(Decrypt(packet))
        Catch ex As Exception
            Return refused(5001, "bad.request")
        End Try
        If Not Verifies(Canonical(invoice, New Dictionary(Of String, String)), packet("dataSignature").Value(Of String)(), holder) Then
            Return refused(5013, "signature.packet.in")
        End If

        Dim referenceNumber = Guid.NewGuid().ToString()
        ' Time is the local time when the invoice was received, not a date in the invoice.
        ' INQUIRY_BY_TIME and INQUIRY_BY_TIME_RANGE compare only the date part of this time.
        Invoices.Add(New StoredInvoice With {.Owner = holder("memoryId").Value(Of String)(), .Time = Date.Now, .Inquiry = Checked(invoice, packet, referenceNumber)})
        Return New JObject From {{"uid", uid}, {"referenceNumber", referenceNumber}, {"errorCode", Nothing}, {"errorDetail", Nothing}}
    End Function

    ''' <summary>
    ''' The symmetric key is the hex text of the AES key under RSA-OAEP-SHA256; the data is the
    ''' invoice XORed with the repeated AES key, then sealed with AES-GCM under that key and the iv.
    ''' </summary>
    Private Function Decrypt(packet As JObject) As String
        Dim oaep As New OaepEncoding(New RsaEngine(), New Sha256Digest(), New Sha256Digest(), Nothing)
        oaep.Init(False, ServerKey.Private)
        Dim wrapped = Convert.FromBase64String(packet("symmetricKey").Value(Of String)())
        Dim key = Hex.Decode(Encoding.UTF8.GetString(oaep.ProcessBlock(wrapped, 0, wrapped.Length)))
        Dim gcm As New GcmBlockCipher(New AesEngine())
        gcm.Init(False, New AeadParameters(New KeyParameter(key), 128, Hex.Decode(packet("iv").Value(Of String)())))
        Dim cipherText = Convert.FromBase64String(packet("data").Value(Of String)())
        Dim plain(gcm.GetOutputSize(cipherText.Length) - 1) As Byte
        gcm.DoFinal(plain, gcm.ProcessBytes(cipherText, 0, cipherText.Length, plain, 0))
        For i = 0 To plain.Length - 1
            plain(i) = plain(i) Xor key(i Mod key.Length)
        Next
        Return Encoding.UTF8.GetString(plain)
    End Function

    ''' <summary>
    ''' This server's rules for an invoice: an error makes it FAILED, a warning does not.
    ''' </summary>
    Private Function Checked(invoice As JObject, packet As JObject, referenceNumber As String) As JObject
        Dim errors As New JArray(), warnings As New JArray()
        Dim header = invoice("header"), lines = invoice("body").Children().ToList()
        Dim fiscalId = packet("fiscalId").Value(Of String)()
        If Not If(header("taxid").Value(Of String)(), "").StartsWith(fiscalId) Then
            errors.Add(Problem("taxid", "The tax ID does not begin with the memory ID " & fiscalId & "."))
        End If
        If lines.Count = 0 Then errors.Add(Problem("body", "The invoice has no lines."))
        For Each pair In {"tprdis=prdis", "tdis=dis", "tadis=adis", "tvam=vam", "tbill=tsstam"}
            Dim total = pair.Split("="c)(0), item = pair.Split("="c)(1)
            If header(total).Value(Of Long?)() <> lines.Sum(Function(line) If(line(item).Value(Of Long?)(), 0)) Then
                warnings.Add(Problem(total, "The header's " & total & " is not the sum of the lines' " & item & "."))
            End If
        Next
        ' Only a taxid that does not start with the memory ID, or a body with no lines, makes an
        ' invoice FAILED. On success, taxResult is always NORMAL and confirmationReferenceId is a
        ' fresh GUID, whatever the invoice holds.
        Dim success = errors.Count = 0
        Return New JObject From {
            {"referenceNumber", referenceNumber}, {"uid", packet("uid")}, {"status", If(success, "SUCCESS", "FAILED")},
            {"fiscalId", fiscalId}, {"packetType", packet("packetType")},
            {"data", New JObject From {
                {"confirmationReferenceId", If(success, Guid.NewGuid().ToString(), Nothing)},
                {"taxResult", If(success, "NORMAL", Nothing)}, {"error", errors}, {"warning", warnings}}}}
    End Function

    ''' <summary>
    ''' The texts that a request's signature may cover: the packet of a sync call; for an enqueue,
    ''' the packets as {"packets":[{"packet":...},...]}, or one packet as {"packet":...}.
    ''' </summary>
    Private Shared Function SignedTexts(body As JObject, header As Dictionary(Of String, String)) As IEnumerable(Of String)
        If body("packet") IsNot Nothing Then Return {Canonical(body("packet"), header)}
        Dim wrapped As New JArray(body("packets").Select(Function(p) New JObject(New JProperty("packet", p))))
        Dim texts As New List(Of String) From {Canonical(New JObject(New JProperty("packets", wrapped)), header)}
        If wrapped.Count = 1 Then texts.Add(Canonical(wrapped(0), header))
        Return texts
    End Function

    ''' <summary>
    ''' The canonical text: every value of the flattened JSON and of the headers in the order of
    ''' their sorted keys, joined by '#'. A null or empty value is '#', a '#' in a value is doubled,
    ''' and True or False is written lower-case.
    ''' </summary>
    Private Shared Function Canonical(signed As JToken, header As Dictionary(Of String, String)) As String
        Dim values As New Dictionary(Of String, Object)
        Flatten(signed, "", values)
        For Each item In header
            values.Add(item.Key, item.Value)
        Next
        Return String.Join("#", values.Keys.OrderBy(Function(k) k).Select(
            Function(k)
                Dim text = If(values(k) Is Nothing, "", values(k).ToString())
                If text = "True" OrElse text = "False" Then text = text.ToLower()
                Return If(text = "", "#", text.Replace("#", "##"))
            End Function))
    End Function

    ''' <summary>Keys are dot-separated paths, array items numbered from 0.</summary>
    Private Shared Sub Flatten(token As JToken, path As String, values As Dictionary(Of String, Object))
        Dim under = Function(name As String) If(path = "", name, path & "." & name)
        Select Case token.Type
            Case JTokenType.Object
                For Each member As JProperty In token.Children()
                    Flatten(member.Value, under(member.Name), values)
                Next
            Case JTokenType.Array
                Dim items = CType(token, JArray)
                For index = 0 To items.Count - 1
                    Flatten(items(index), under(index.ToString()), values)
                Next
            Case Else
                values.Add(path, CType(token, JValue).Value)
        End Select
    End Sub

    Private Shared Function Verifies(text As String, signature As String, taxpayer As JObject) As Boolean
        If String.IsNullOrEmpty(signature) Then Return False
        Dim signer = SignerUtilities.GetSigner("SHA256withRSA")
        signer.Init(False, PublicKeyFactory.CreateKey(Convert.FromBase64String(taxpayer("publicKey").Value(Of String)())))
        Dim bytes = Encoding.UTF8.GetBytes(text)
        signer.BlockUpdate(bytes, 0, bytes.Length)
        Return signer.VerifySignature(Convert.FromBase64String(signature))
    End Function

    ''' <summary>Whether a request's data holds just the fields of its call.</summary>
    Private Shared Function HasOnly(data As JToken, ParamArray fields As String()) As Boolean
        Return CType(data, JObject).Properties().Select(Function(p) p.Name).OrderBy(Function(n) n).SequenceEqual(fields.OrderBy(Function(n) n))
    End Function

    Private Function Find(field As String, value As String) As JObject
        Return Taxpayers.FirstOrDefault(Function(t) t(field).Value(Of String)() = value)
    End Function

    Private Function Owned(holder As JObject) As IEnumerable(Of StoredInvoice)
        Return Invoices.Where(Function(i) i.Owner = holder("memoryId").Value(Of String)())
    End Function

    ''' <summary>The inquiry answer for a stored invoice, or NOT_FOUND for what was asked.</summary>
    Private Shared Function Found(stored As StoredInvoice, referenceNumber As JToken, uid As JToken, fiscalId As JToken) As JObject
        If stored IsNot Nothing Then Return stored.Inquiry
        Return New JObject From {{"referenceNumber", referenceNumber}, {"uid", uid}, {"status", "NOT_FOUND"}, {"fiscalId", fiscalId}, {"packetType", Nothing}}
    End Function

    Private Shared Function Pick(taxpayer As JObject, ParamArray fields As String()) As JObject
        Return New JObject(fields.Select(Function(f) New JProperty(f, taxpayer(f))))
    End Function

    Private Shared Function Problem(code As String, message As String) As JObject
        Return New JObject From {{"code", code}, {"message", message}}
    End Function

    Private Shared Function Answer(data As JToken) As JObject
        Return New JObject From {{"result", New JObject From {{"data", data}}}}
    End Function

    ''' <summary>A refusal with one of the codes of the helper's ErorrList.</summary>
    Private Shared Function Refusal(code As String) As JObject
        Return New JObject From {{"error", New JObject From {{"code", code}}}}
    End Function

    Private Shared Function Failure(detail As String) As JObject
        Return New JObject From {{"errors", New JArray(New JObject From {{"detail", detail}})}}
    End Function
End Class
