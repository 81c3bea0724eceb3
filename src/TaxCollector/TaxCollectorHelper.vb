' Client for a tax server's HTTP API, with one public Async action per server packet type. Each
' action builds a packet JObject and a small header dictionary. Except for GET_SERVER_INFORMATION,
' it flattens both into a '#'-joined canonical string with NormalJson, signs that string with
' SignData using the PEM key given to the constructor, and POSTs a JSON body to baseUrl plus
' "sync/<type>" or "async/normal-enqueue". Replies are mapped to response models carrying success
' and erorr, and every exception is caught and returned as a failed model rather than thrown. The
' enqueue actions also encrypt each invoice under a fresh AES key and IV, wrapping the key with
' the server's RSA public key. Actions that take a token expect the value returned by GET_TOKEN,
' and the only shared state is the three fields set in the constructor.
Imports System.IO
Imports System.Net.Http.Headers
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Modes
Imports Org.BouncyCastle.Crypto.Parameters
Imports Org.BouncyCastle.OpenSsl
Imports Org.BouncyCastle.Security
Imports Tax_Collector_App.TaxCollector.JsonHelper

Namespace TaxCollector
    Public Class TaxCollectorHelper

        ''' <summary>
        ''' Built anew on every read. It maps the server's textual error code (the Erorr field) to a
        ''' Persian description, and erorrsParse matches on Erorr only, so the numeric Code is never
        ''' consulted in this class.
        ''' </summary>
        Private ReadOnly Property ErorrList As List(Of TaxCollectorEorrModel)
            Get
                Return New List(Of TaxCollectorEorrModel) From {
                    New TaxCollectorEorrModel With {.Code = 5000, .Erorr = "internal.server.error", .Description = "خطایی در سرور رخ داده است"},
                    New TaxCollectorEorrModel With {.Code = 5001, .Erorr = "bad.request", .Description = "بسته دارای خطا می باشد. اما سمت سرور خطایی تعریف نشده است"},
                    New TaxCollectorEorrModel With {.Code = 5002, .Erorr = "un.authorized", .Description = "دسترسی برای ارسال این درخواست وجود ندارد"},
                    New TaxCollectorEorrModel With {.Code = 5003, .Erorr = "uid.format.is.not.valid", .Description = "فرمت uid در پکت اشتباه است"},
                    New TaxCollectorEorrModel With {.Code = 5004, .Erorr = "invalid.json.structure", .Description = "ساختار جیسون درخواست اشتباه است"},
                    New TaxCollectorEorrModel With {.Code = 5005, .Erorr = "duplicate.request.uid", .Description = "uid ارسالی درخواست تکراری است"},
                    New TaxCollectorEorrModel With {.Code = 5006, .Erorr = "packet.size.is.too.large", .Description = "تعداد بسته های ارسال شده بیش از حد مجاز است"},
                    New TaxCollectorEorrModel With {.Code = 5007, .Erorr = "not.supported.packet-type", .Description = "پکت ارسالی پشتیبانی نمیشود"},
                    New TaxCollectorEorrModel With {.Code = 5008, .Erorr = "encryption.key.id.not.valid", .Description = "مقدار فیلد encryptionKeyId در ارسال رمز شده صورتحساب صحیح نمی باشد"},
                    New TaxCollectorEorrModel With {.Code = 5009, .Erorr = "not.match.packet-type.with.request", .Description = "پکت با نوع درخواست همگام مطابقت ندارد"},
                    New TaxCollectorEorrModel With {.Code = 5010, .Erorr = "request.time.has.passed", .Description = "زمان ارسال و دریافت درخواست توسط سرور منقضی شده است"},
                    New TaxCollectorEorrModel With {.Code = 5011, .Erorr = "duplicate.request.trace.id", .Description = "requestTraceId تکراری ارسال شده است"},
                    New TaxCollectorEorrModel With {.Code = 5012, .Erorr = "fiscal.id.not.found", .Description = "اطلاعات حافظه مالیاتی ارسال شده یافت نشد"},
                    New TaxCollectorEorrModel With {.Code = 5013, .Erorr = "signature.packet.in", .Description = "امضای درخواست معتبر نیست"},
                    New TaxCollectorEorrModel With {.Code = 5014, .Erorr = "invalid.format", .Description = "فرمت ساختار نادرست است"},
                    New TaxCollectorEorrModel With {.Code = 5015, .Erorr = "invalid.token", .Description = "توکن نامعتبر است"}
                }
            End Get
        End Property
        ''' <summary>
        ''' Ends in "api/self-tsp/" or "api/tsp/" after construction. Each action appends its path
        ''' directly, so the settings URLs must already end with a slash.
        ''' </summary>
        Private Property baseUrl As String
        Private Property userName As String
        ''' <summary>
        ''' PEM text, parsed again inside every SignData call rather than cached.
        ''' </summary>
        Private Property privateKey As String

        ''' <summary>
        ''' userName is sent as fiscalId and as the GET_TOKEN username. privateKey is the PEM text
        ''' that SignData reads on every call. isSandBox is the settings' sandbox flag: True takes
        ''' the sandbox address, else the production one, both from My.Settings. isSelf takes the
        ''' taxpayer's own API (self-tsp), else a trusted service provider's (tsp).
        ''' </summary>
        Public Sub New(UserName As String, PrivateKey As String, isSandBox As String, Optional isSelf As Boolean = True)
            Me.userName = UserName
            Me.privateKey = PrivateKey
            ' CBool on a string accepts "True" or "False" (any case) or a numeric string; any
            ' other text throws from the constructor.
            If CBool(isSandBox) Then
                Me.baseUrl = My.Settings.TaxServerSandboxUrl
            Else
                Me.baseUrl = My.Settings.TaxServerUrl
            End If
            If isSelf Then
                ' The chosen suffix decides every request path built later. For example, a sandbox
                ' URL ending in "/" becomes ".../api/self-tsp/", and GET_TOKEN then posts to
                ' ".../api/self-tsp/sync/GET_TOKEN".
                Me.baseUrl &= "api/self-tsp/"
            Else
                Me.baseUrl &= "api/tsp/"
            End If
        End Sub

#Region "Utils"

#Region "ToList"
        ''' <summary>
        ''' Turns an inquiry reply into one model per element of result.data. An element's "data"
        ''' may be missing (empty strings and lists are kept), an array (read as a single error
        ''' taken from its first entry), or an object holding confirmationReferenceId, taxResult and
        ''' error and warning arrays. The per-field Try blocks make the optional fields tolerant.
        ''' The identity fields at the end are read without guards, so a missing one throws, and the
        ''' calling inquiry action returns that as a failure.
        ''' </summary>
        Private Function parseInQuiryResualt(jsnResualt As JToken) As List(Of TaxCollectorINQUIRYModel)
            Dim lst As New List(Of TaxCollectorINQUIRYModel)
            ' The loop variable is typed JObject, so every element of result.data must be an
            ' object.
            For Each item As JObject In jsnResualt("result")("data")
                Dim jtkItem As JToken = Nothing
                If item("data") IsNot Nothing Then jtkItem = item("data")
                Dim erors As New List(Of TaxCollectorINQUIRYDataModel)
                Dim warnings As New List(Of TaxCollectorINQUIRYDataModel)
                Dim confirmationReferenceId As String = "", taxResult As String = ""
                ' An empty branch: with no "data" the item still produces a model, with blank
                ' confirmationReferenceId and taxResult and empty erorrs and warnings.
                If jtkItem Is Nothing Then
                ElseIf jtkItem.GetType = GetType(JArray) Then
                    Try
                        Dim msg As String = "",
                          code As String = ""
                        ' Each field has its own Try, so a non-string or odd value in one field
                        ' does not stop the others from being read.
                        Try
                            If jtkItem(0)("msg") IsNot Nothing Then msg = jtkItem(0)("msg").Value(Of String)
                        Catch
                        End Try
                        Try
                            ' Runs after the "msg" read, so when both keys are present "message"
                            ' wins.
                            If jtkItem(0)("message") IsNot Nothing Then msg = jtkItem(0)("message").Value(Of String)
                        Catch
                        End Try
                        Try
                            If jtkItem(0)("code") IsNot Nothing Then code = jtkItem(0)("code").Value(Of String)
                        Catch
                        End Try
                        ' An error is recorded only when some message text was found. A code
                        ' without text is discarded here, unlike in the object form below.
                        If String.IsNullOrEmpty(msg) = False Then erors.Add(New TaxCollectorINQUIRYDataModel With {.msg = msg, .code = code})
                    Catch
                    End Try
                Else
                    '-------------------------------
                    Try
                        confirmationReferenceId = jtkItem("confirmationReferenceId").Value(Of String)
                    Catch
                    End Try
                    '-------------------------------
                    Try
                        taxResult = jtkItem("taxResult").Value(Of String)
                    Catch
                    End Try
                    '-------------------------------
                    Try
                        If jtkItem("error") IsNot Nothing Then
                            ' Every entry becomes a model even when it has neither msg nor code,
                            ' so erorrs can contain blank entries.
                            For Each itm In jtkItem("error")
                                Dim tm As New TaxCollectorINQUIRYDataModel
                                Try
                                    If itm("msg") IsNot Nothing Then tm.msg = itm("msg").Value(Of String)
                                Catch
                                End Try
                                Try
                                    If itm("message") IsNot Nothing Then tm.msg = itm("message").Value(Of String)
                                Catch
                                End Try
                                Try
                                    If itm("code") IsNot Nothing Then tm.code = itm("code").Value(Of String)
                                Catch
                                End Try
                                ' erorrs keeps the server's order, one model per array entry.
                                erors.Add(tm)
                            Next
                        End If
                    Catch
                    End Try
                    '-------------------------------
                    Try
                        If jtkItem("warning") IsNot Nothing Then
                            ' Same extraction as the error loop, with "message" again overriding
                            ' "msg", but the results go into warnings.
                            For Each itm In jtkItem("warning")
                                Dim tm As New TaxCollectorINQUIRYDataModel
                                Try
                                    If itm("msg") IsNot Nothing Then tm.msg = itm("msg").Value(Of String)
                                Catch
                                End Try
                                Try
                                    If itm("message") IsNot Nothing Then tm.msg = itm("message").Value(Of String)
                                Catch
                                End Try
                                Try
                                    If itm("code") IsNot Nothing Then tm.code = itm("code").Value(Of String)
                                Catch
                                End Try
                                warnings.Add(tm)
                            Next
                        End If
                    Catch
                    End Try
                    '-------------------------------
                End If
                ' Example: an item
                ' {"status":"SUCCESS","uid":"u1",...,"data":{"taxResult":"x","error":[]}} yields
                ' taxResult "x", empty erorrs and warnings, and status "SUCCESS".
                lst.Add(New TaxCollectorINQUIRYModel With {
                        .confirmationReferenceId = confirmationReferenceId,
                        .taxResult = taxResult,
                        .erorrs = erors,
                        .warnings = warnings,
                        .status = item("status").Value(Of String),
                        .fiscalId = item("fiscalId").Value(Of String),
                        .packetType = item("packetType").Value(Of String),
                        .referenceNumber = item("referenceNumber").Value(Of String),
                        .uid = item("uid").Value(Of String)})
            Next
            Return lst
        End Function

#End Region

#Region "Crypto"

        ''' <summary>
        ''' AES in GCM mode through BouncyCastle, with a 128-bit tag and empty associated data. The
        ''' output buffer holds the ciphertext followed by the tag. For example, a 100-byte payload
        ''' gives GetOutputSize 116, which encodes to 156 base64 characters.
        ''' </summary>
        Private Function AesEncrypt(payload As Byte(), key As Byte(), iv As Byte()) As String

            Dim aes As New GcmBlockCipher(New AesEngine())
            'AAD an optional parameter, here we are assigning an empty array.
            Dim AAD As Byte() = New Byte(-1) {}
            'Assigning certain parameters to the cipher using an Aead object initialised with key, an IV and AAD.
            aes.Init(True, New AeadParameters(New KeyParameter(key), 128, iv, AAD))
            'encrypt returning cipher text as byte array
            Dim code As Byte() = New Byte(aes.GetOutputSize(payload.Length) - 1) {}
            ' ProcessBytes may hold back data, so DoFinal must write the rest plus the tag at the
            ' offset it returned. Skipping it would drop the tag and part of the ciphertext.
            Dim outputBytes As Integer = aes.ProcessBytes(payload, 0, payload.Length, code, 0)
            aes.DoFinal(code, outputBytes)
            Return Convert.ToBase64String(code)
        End Function

        ''' <summary>
        ''' Repeats smallerArray across biggerArray like a rolling key. The result always has
        ''' biggerArray's length.
        ''' </summary>
        Private Function XorBlocks(ByVal smallerArray As Byte(), ByVal biggerArray As Byte()) As Byte()
            Dim result = New Byte(biggerArray.Length - 1) {}
            ' Number of passes of the short array needed to cover the long one. For example, a
            ' 32-byte key over a 70-byte payload gives Ceiling(70 / 32) = 3 passes.
            Dim blockCount As Integer = CType(Math.Ceiling(biggerArray.Length / smallerArray.Length), Integer)
            For blockIndex = 0 To blockCount - 1
                For byteIndex = 0 To smallerArray.Length - 1
                    ' Stops the final partial pass at the end of the long array. In the 70-byte
                    ' example, the third pass XORs bytes 64 to 69 with key bytes 0 to 5 and then
                    ' exits.
                    If (blockIndex * smallerArray.Length + byteIndex) >= biggerArray.Length Then
                        Exit For
                    End If
                    result((blockIndex * smallerArray.Length) + byteIndex) = smallerArray(byteIndex) Xor biggerArray((blockIndex * smallerArray.Length) + byteIndex)
                Next
            Next
            Return result
        End Function

        ''' <summary>
        ''' Orders the arguments so the shorter one is repeated. The output length is the larger of
        ''' the two lengths, and equal lengths take the second branch with the same result.
        ''' </summary>
        Public Function [Xor](ByVal b1 As Byte(), ByVal b2 As Byte()) As Byte()
            Return If(b1.Length < b2.Length, XorBlocks(b1, b2), XorBlocks(b2, b1))
        End Function

        ''' <summary>
        ''' publicKey is base64 of a DER public key that PublicKeyFactory can read. The cast
        ''' requires an RSA key. The string's UTF-8 bytes are encrypted with OAEP over SHA-256, so
        ''' the ciphertext length equals the modulus size: 256 bytes, or 344 base64 characters, for
        ''' a 2048-bit key.
        ''' </summary>
        Public Function EncryptData(stringToBeEncrypted As String, publicKey As String) As String
            Try
                Dim rsaParams As RSAParameters
                ' //Bouncy Castle
                Dim publicKeyParam = CType(PublicKeyFactory.CreateKey(Convert.FromBase64String(publicKey)), RsaKeyParameters)

                ' Copies the BouncyCastle modulus and exponent into .NET parameters as unsigned
                ' big-endian bytes, which is the layout RSAParameters expects.
                rsaParams = New RSAParameters() With {
                    .Modulus = publicKeyParam.Modulus.ToByteArrayUnsigned(),
                    .Exponent = publicKeyParam.Exponent.ToByteArrayUnsigned()
                }
                Using RSA As New RSACng()
                    RSA.ImportParameters(rsaParams)

                    ' The plaintext is whatever text the caller passes. The enqueue actions pass
                    ' the 64-character hex form of the AES key, so what gets encrypted is that hex
                    ' text rather than the raw 32 key bytes.
                    Dim encrypted = RSA.Encrypt(Encoding.UTF8.GetBytes(stringToBeEncrypted), RSAEncryptionPadding.OaepSHA256)
                    Dim AESSecretKeyEncryptedBase64Encoded = Convert.ToBase64String(encrypted)
                    Return AESSecretKeyEncryptedBase64Encoded
                End Using
            Catch
                ' A failure is thrown on, so that the enqueue reports it instead of sending a
                ' symmetricKey that the server can't read.
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Parses the PEM key on every call, converts it to .NET RSA parameters, and returns a
        ''' base64 RSASSA-PKCS1-v1_5 signature over the string's UTF-8 bytes with SHA-256. The
        ''' direct cast needs a PEM whose ReadObject result is a bare private key, such as an
        ''' unencrypted PKCS#8 "PRIVATE KEY" block. A block read back as a key pair fails the cast,
        ''' and the calling action then returns the failure.
        ''' </summary>
        Private Function SignData(stringToBeSigned As String) As String
            Dim reader As New PemReader(New StringReader(Me.privateKey))
            Dim obj As AsymmetricKeyParameter = CType(reader.ReadObject(), AsymmetricKeyParameter)
            ' The RSA key must carry its CRT components, because ToRSAParameters is given an
            ' RsaPrivateCrtKeyParameters.
            Dim rsArams = DotNetUtilities.ToRSAParameters(CType(obj, RsaPrivateCrtKeyParameters))
            Using RSA As New RSACryptoServiceProvider
                RSA.ImportParameters(rsArams)
                Dim dataToSign = Encoding.UTF8.GetBytes(stringToBeSigned)

                Dim EnvelopedPacketSignature = RSA.SignData(dataToSign, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
                Dim EnvelopedPacketSignatureBase64Encoded = Convert.ToBase64String(EnvelopedPacketSignature)
                Return EnvelopedPacketSignatureBase64Encoded
            End Using
        End Function

#End Region

#Region "Json"
        ''' <summary>
        ''' Wraps a list so that it serializes as an object {"packets":[...]}. ToDictionary can only
        ''' produce a dictionary from a top-level JSON object, not from an array.
        ''' </summary>
        Private Class PacketsWrapper
            Public Sub New(packets As Object)
                Me.packets = packets
            End Sub

            Public packets As ICollection(Of JToken)
        End Class
        ''' <summary>
        ''' Builds the canonical string that gets signed. It merges obj's top-level properties with
        ''' the header entries, serializes and flattens the result with DeserializeAndFlatten, and
        ''' sorts the keys with the default string comparer. Each value is then joined with '#'.
        ''' Booleans become lowercase, null or empty values become "#", and any '#' inside a value
        ''' is doubled. Example: a = True, b = "x#y", c = "" gives "true#x##y##". Only the values
        ''' appear in the string, so key order alone fixes each value's position.
        ''' </summary>
        Private Function NormalJson(obj As Object, header As Dictionary(Of String, String)) As String
            ' At least one of obj and header is required.
            If obj Is Nothing AndAlso header Is Nothing Then Throw New AccessViolationException
            Dim x As Dictionary(Of String, Object) = Nothing
            If obj IsNot Nothing Then
                ' String input is parsed first. Text starting with "[" becomes a list of
                ' dictionaries, and anything else becomes a parsed JSON object, so both go through
                ' the same dictionary step as object input.
                If obj.GetType = GetType(String) Then
                    If (obj.ToString.Trim.StartsWith("[")) Then
                        obj = ToList(Of Object)(obj)
                    Else
                        obj = JsonConvert.DeserializeObject(Of Object)(obj)
                    End If
                End If

                ' Any generic List, such as the List(Of JToken) passed by
                ' ENQUEUE_Multiple_Invoice, is wrapped so that its items sit under a single
                ' "packets" key.
                If obj.GetType().IsGenericType AndAlso obj.GetType().GetGenericTypeDefinition() = GetType(List(Of)) Then
                    Dim wrapper = New PacketsWrapper(obj)
                    x = ToDictionary(Of Object)(wrapper)
                Else
                    x = ToDictionary(Of Object)(obj)
                End If

            End If

            ' Header-only input: header values become the dictionary's entries as strings.
            If (x Is Nothing AndAlso header IsNot Nothing) Then
                x = New Dictionary(Of String, Object)
                For Each item In header
                    x.Add(item.Key, item.Value.ToString())
                Next
            End If

            If (x IsNot Nothing AndAlso header IsNot Nothing) Then
                For Each item In header

                    ' Header entries are merged in as top-level keys next to obj's properties.
                    ' Dictionary.Add throws on a key obj already has, so the packet objects signed
                    ' here must not use requestTraceId, timestamp or Authorization as property
                    ' names.
                    x.Add(item.Key, item.Value)
                Next
            End If


            ' Serializing and re-parsing turns nested objects and arrays into flattened keys, so
            ' nested packet fields take part in the sort and in the joined values.
            Dim t = DeserializeAndFlatten(JsonConvert.SerializeObject(x))
            Dim e As StringBuilder = New StringBuilder()

            Dim keys As HashSet(Of String) = New HashSet(Of String)(t.Keys)
            ' If flattening yields no keys, the method returns Nothing rather than an empty
            ' string.
            If keys Is Nothing OrElse Not keys.Any() Then Return Nothing
            Dim sortedKeys As List(Of String) = keys.OrderBy(Function(k) k).ToList()

            For Each key As String In sortedKeys
                Dim value As Object
                Dim result As String
                If (t.TryGetValue(key, value)) Then
                    If value IsNot Nothing Then
                        ' Matches real Boolean values and also strings that read "True" or
                        ' "False". For example, a text field holding "True" is signed as "true".
                        If value.Equals(True) OrElse value.Equals(False) OrElse value.ToString().Equals("False") OrElse value.ToString().Equals("True") Then
                            result = value.ToString().ToLower()
                        Else
                            result = value.ToString()
                        End If
                        If result Is Nothing OrElse result.Equals("") Then
                            result = "#"
                        Else
                            ' Doubling '#' keeps a value's own '#' characters from being confused
                            ' with the single '#' that separates values.
                            result = result.Replace("#", "##")
                        End If
                    Else
                        result = "#"
                    End If

                Else
                    result = "#"
                End If
                e.Append(result).Append("#"c)
            Next
            ' Drops the separator appended after the last value. At least one key exists at this
            ' point, so the builder is never empty.
            Return e.Remove(e.Length - 1, 1).ToString()
        End Function

        ''' <summary>
        ''' Converts any object to a dictionary by serializing it and deserializing the JSON back.
        ''' Only top-level properties become keys, and nested values stay as JSON tokens. Input that
        ''' does not serialize to a JSON object throws.
        ''' </summary>
        Private Function ToDictionary(Of TValue)(obj As Object) As Dictionary(Of String, TValue)
            Dim jsonMessage As String = JsonConvert.SerializeObject(obj)
            Dim dictMessage As Dictionary(Of String, TValue) = JsonConvert.DeserializeObject(Of Dictionary(Of String, TValue))(jsonMessage)
            Return dictMessage
        End Function
        ''' <summary>
        ''' Parses a JSON array whose elements are all objects. Any other element type makes the
        ''' deserializer throw.
        ''' </summary>
        Private Function ToList(Of TValue)(obj As String) As List(Of Dictionary(Of String, Object))
            Dim dictMessage As List(Of Dictionary(Of String, Object)) = JsonConvert.DeserializeObject(Of List(Of Dictionary(Of String, Object)))(obj)
            Return dictMessage
        End Function
#End Region

        ''' <summary>
        ''' Turns a reply without "result" into a message. When "error" is present, its code text is
        ''' looked up in ErorrList, and an unknown code gets a fixed Persian fallback. When "error"
        ''' is absent, the text comes from errors[0].detail, with the same fallback if that path is
        ''' missing. An "error" object that lacks "code" throws here, and the calling action returns
        ''' that exception's message instead.
        ''' </summary>
        Private Function erorrsParse(jsnResualt As JObject) As String
            Dim re As String
            If jsnResualt("error") IsNot Nothing Then
                Dim em As String = jsnResualt("error")("code").Value(Of String)
                Dim tp As TaxCollectorEorrModel = Me.ErorrList.Where(Function(w) w.Erorr = em).FirstOrDefault()
                If tp Is Nothing Then
                    re = "خطایی تعریف نشده رخ داده است"
                Else
                    re = tp.Description
                End If
            Else
                Try
                    re = jsnResualt("errors")(0)("detail").Value(Of String)
                Catch
                    re = "خطایی تعریف نشده رخ داده است"
                End Try
            End If
            Return re
        End Function

        ''' <summary>
        ''' A 32-byte random key, since KeySize is set to 256 before GenerateKey. Each invoice gets
        ''' its own key.
        ''' </summary>
        Private Function GenerateAesSecretKey() As Byte()
            Using Aes As Aes = Aes.Create()
                Aes.KeySize = 256
                Aes.GenerateKey()
                Return Aes.Key
            End Using
        End Function

        ''' <summary>
        ''' 16 random bytes, drawn with GetNonZeroBytes so that none of them is 0x00.
        ''' </summary>
        Private Function GenerateIv() As Byte()
            Dim iv As Byte() = New Byte(15) {}
            Using rand As RNGCryptoServiceProvider = New RNGCryptoServiceProvider()
                rand.GetNonZeroBytes(iv)
            End Using
            Return iv
        End Function

#End Region

#Region "Actions"

        ''' <summary>
        ''' Unlike every other action, this request carries no signature and no token, and the
        ''' header dictionary only feeds the HTTP headers. Only the first entry of publicKeys is
        ''' returned, together with serverTime.
        ''' </summary>
        Public Async Function GET_SERVER_INFORMATION() As Task(Of TaxCollectorGetServerInformationResponseModel)

            Try
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", Guid.NewGuid.ToString())
                ' ToFileTime converts the local time to a UTC file time: the count of
                ' 100-nanosecond intervals since 1601, sent as a decimal string.
                header.Add("timestamp", DateTime.Now.ToFileTime.ToString())
                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "GET_SERVER_INFORMATION")
                packet.Add("retry", False)
                packet.Add("data", Nothing)
                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", "")
                packet.Add("dataSignature", "")

                Dim body As New JObject
                body.Add("packet", packet)
                ' Every body in this class sends "time" as the constant 1.
                body.Add("time", 1)


                Using client As New Net.Http.HttpClient()
                    ' Each call creates and disposes its own HttpClient, so no connection or
                    ' header state carries over between actions.
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/GET_SERVER_INFORMATION")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        ' A status other than 200 fails without parsing the body. The Persian
                        ' message is followed by the numeric status and the raw reply text.
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorGetServerInformationResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            Dim serverTime As String = jsnResualt("result")("data")("serverTime").Value(Of String)
                            ' Reads key fields from publicKeys(0) only. An empty array throws, and
                            ' the Catch below turns that into a failed result.
                            Dim algorithm As String = jsnResualt("result")("data")("publicKeys")(0)("algorithm").Value(Of String)
                            Dim id As String = jsnResualt("result")("data")("publicKeys")(0)("id").Value(Of String)
                            Dim key As String = jsnResualt("result")("data")("publicKeys")(0)("key").Value(Of String)
                            Dim purpose As String = jsnResualt("result")("data")("publicKeys")(0)("purpose").Value(Of String)

                            Return New TaxCollectorGetServerInformationResponseModel With {.erorr = "", .success = True, .serverTime = serverTime, .publicKeys_algorithm = algorithm, .publicKeys_id = id, .publicKeys_key = key, .publicKeys_urpose = purpose}
                        Else
                            ' Reads errors[0].detail directly rather than through erorrsParse, so
                            ' a reply with only an "error" object ends in the Catch with the
                            ' exception's message.
                            Return New TaxCollectorGetServerInformationResponseModel With {.erorr = jsnResualt("errors")(0)("detail").Value(Of String), .success = False}
                        End If

                    End Using
                End Using
            Catch ex As Exception
                ' Every exception, whether a network fault, bad JSON or a missing field, becomes
                ' success = False with ex.Message.
                Return New TaxCollectorGetServerInformationResponseModel With {.erorr = ex.Message, .success = False}
            End Try

        End Function

        ''' <summary>
        ''' بدست آوردن اطلاعات کلی حافظه مالیاتی
        ''' </summary>
        ''' <param name="token"></param>
        ''' <returns></returns>
        Public Async Function GET_FISCAL_INFORMATION(token As String) As Task(Of TaxCollectorGetFisicalResponseModel)
            Try
                ' requestTraceId reuses the timestamp value, so two calls in the same tick share a
                ' trace id. The other actions that use a Guid here do not share this.
                Dim timestamp As String = DateTime.Now.ToFileTime.ToString()
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", timestamp)
                header.Add("timestamp", timestamp)
                ' The signed canonical string includes the raw token under "Authorization", while
                ' the HTTP header below sends "Bearer " plus the token. The server therefore sees
                ' the token in two forms, and only the raw one is covered by the signature.
                header.Add("Authorization", token)

                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "GET_FISCAL_INFORMATION")
                packet.Add("retry", False)
                packet.Add("data", Nothing)
                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                ' The packet's fiscalId is the constructor's userName.
                packet.Add("fiscalId", Me.userName)
                packet.Add("dataSignature", "")

                ' The signature covers the packet's fields plus the three header entries. The
                ' packet is then sent unchanged in the body, with the signature beside it.
                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)


                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/GET_FISCAL_INFORMATION")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " & token)
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorGetFisicalResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            Dim nameTrade As String = jsnResualt("result")("data")("nameTrade").Value(Of String)
                            Dim fiscalStatus As String = jsnResualt("result")("data")("fiscalStatus").Value(Of String)
                            ' saleThreshold is read as a nullable Double, so a JSON null becomes
                            ' Nothing instead of failing.
                            Dim saleThreshold As Double? = jsnResualt("result")("data")("saleThreshold").Value(Of Double?)
                            Dim economicCode As String = jsnResualt("result")("data")("economicCode").Value(Of String)

                            Return New TaxCollectorGetFisicalResponseModel With {.erorr = "", .success = True, .nameTrade = nameTrade, .fiscalStatus = fiscalStatus, .saleThreshold = saleThreshold, .economicCode = economicCode}
                        Else
                            ' Replies without "result" are turned into text by erorrsParse, as in
                            ' every later action.
                            Return New TaxCollectorGetFisicalResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If

                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorGetFisicalResponseModel With {.erorr = ex.Message, .success = False}
            End Try

        End Function

        '------------------------------
        ''' <summary>
        ''' دریافت توکن اختصاصی
        ''' </summary>
        ''' <returns></returns>
        Public Async Function GET_TOKEN() As Task(Of TaxCollectorGetTokenResponseModel)

            Try
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", Guid.NewGuid.ToString())
                header.Add("timestamp", DateTime.Now.ToFileTime.ToString())
                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "GET_TOKEN")
                packet.Add("retry", False)
                Dim data As New JObject
                ' The username goes inside data, while fiscalId stays empty. No Authorization
                ' entry is signed or sent, because this call is the one that yields the token.
                data.Add("username", Me.userName)
                packet.Add("data", data)
                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", "")
                packet.Add("dataSignature", "")

                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/GET_TOKEN")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorGetTokenResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        Dim tokenSTR As String = ""
                        Dim expiresIn As Long = 0
                        If jsnResualt("result") IsNot Nothing Then
                            tokenSTR = jsnResualt("result")("data")("token").Value(Of String)
                            ' expiresIn is passed back as the server's number. This class neither
                            ' stores the token nor tracks its expiry, so callers must fetch a new
                            ' token themselves.
                            expiresIn = jsnResualt("result")("data")("expiresIn").Value(Of Long)
                            Return New TaxCollectorGetTokenResponseModel With {.erorr = "", .success = True, .token = tokenSTR, .expiresIn = expiresIn}
                        Else
                            Return New TaxCollectorGetTokenResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False, .token = ""}
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorGetTokenResponseModel With {.erorr = ex.Message, .success = False, .token = ""}
            End Try

        End Function
        '----------------------------------------
        Public Async Function GET_SERVICE_STUFF_LIST(Optional page As Integer = 1, Optional szie As Integer = 10) As Task(Of TaxCollectorGetServiceStuffListResponseModel)

            Try
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", Guid.NewGuid.ToString())
                header.Add("timestamp", DateTime.Now.ToFileTime.ToString())
                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "GET_SERVICE_STUFF_LIST")
                packet.Add("retry", False)

                Dim data As New JObject

                ' page and size default to 1 and 10 and are sent as given, without range checks.
                data.Add("page", page)
                data.Add("size", szie)
                packet.Add("data", data)
                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", "")
                packet.Add("dataSignature", "")

                ' Signed like the other actions, but no Authorization entry appears in the header
                ' or in the HTTP request.
                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/GET_SERVICE_STUFF_LIST")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorGetServiceStuffListResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            Dim aList As New List(Of ServiceStuffModel)

                            ' Iterates result.data.result. Each element must have a numeric itemId
                            ' and tax, or the action fails through the Catch.
                            For Each jsn As JObject In jsnResualt("result")("data")("result")
                                aList.Add(New ServiceStuffModel With {.itemId = jsn("itemId").Value(Of Long), .tax = jsn("tax").Value(Of Double)})
                            Next
                            Return New TaxCollectorGetServiceStuffListResponseModel With {.erorr = "", .success = True, .result = aList}
                        Else
                            Return New TaxCollectorGetServiceStuffListResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If

                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorGetServiceStuffListResponseModel With {.erorr = ex.Message, .success = False}
            End Try
        End Function

        ''' <summary>
        ''' بدست آوردن اطلاعات کلی کد اقتصادی
        ''' </summary>
        ''' <param name="economicCode"></param>
        ''' <returns></returns>
        Public Async Function GET_ECONOMIC_CODE_INFORMATION(economicCode As String) As Task(Of TaxCollectorGetEconomicCodeInformationResponseModel)

            Try
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", Guid.NewGuid.ToString())
                header.Add("timestamp", DateTime.Now.ToFileTime.ToString())

                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "GET_ECONOMIC_CODE_INFORMATION")
                packet.Add("retry", False)

                Dim data As New JObject
                ' economicCode is sent as given, with fiscalId set to userName and no token.
                data.Add("economicCode", economicCode)
                packet.Add("data", data)
                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", Me.userName)
                packet.Add("dataSignature", "")

                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)


                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/GET_ECONOMIC_CODE_INFORMATION")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))

                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorGetEconomicCodeInformationResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            Dim taxpayerStatus As String = jsnResualt("result")("data")("taxpayerStatus").Value(Of String)
                            Dim addressTaxpayer As String = jsnResualt("result")("data")("addressTaxpayer").Value(Of String)
                            Dim nameTrade As String = jsnResualt("result")("data")("nameTrade").Value(Of String)
                            Dim postalcodeTaxpayer As String = jsnResualt("result")("data")("postalcodeTaxpayer").Value(Of String)
                            Dim taxpayerType As String = jsnResualt("result")("data")("taxpayerType").Value(Of String)
                            Return New TaxCollectorGetEconomicCodeInformationResponseModel With {.erorr = "", .success = True, .taxpayerStatus = taxpayerStatus, .addressTaxpayer = addressTaxpayer, .nameTrade = nameTrade, .postalcodeTaxpayer = postalcodeTaxpayer, .taxpayerType = taxpayerType}
                        Else
                            Return New TaxCollectorGetEconomicCodeInformationResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If

                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorGetEconomicCodeInformationResponseModel With {.erorr = ex.Message, .success = False}
            End Try

        End Function
        '------------------------------
        ''' <summary>
        ''' این متد برای دریافت اطلاعات و وضعیت صورتحساب ها با استفاده از شناسه یکتا، برای صورتحساب هایی که پیش از این توسط پکت صف شده اند، به کار می رود
        ''' </summary>
        ''' <param name="token"></param>
        ''' <param name="uIds"></param>
        ''' <returns></returns>
        Public Async Function INQUIRY_BY_UID(token As String, uIds As List(Of TaxCollectorUIDModel)) As Task(Of TaxCollectorINQUIRYResponseModel)

            Try
                Dim timestamp As String = DateTime.Now.ToFileTime.ToString()
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", timestamp)
                header.Add("timestamp", timestamp)
                header.Add("Authorization", token)
                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "INQUIRY_BY_UID")
                packet.Add("retry", False)

                ' Builds one {fiscalId, uid} object per requested item, and this array becomes
                ' "data". An empty list sends an empty array.
                Dim dataLst As New List(Of JObject)
                For Each uId In uIds
                    Dim data As New JObject
                    data.Add("fiscalId", uId.fiscalId)
                    data.Add("uid", uId.uid)
                    dataLst.Add(data)
                Next
                packet.Add("data", JToken.FromObject(dataLst))
                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", "")
                packet.Add("dataSignature", "")

                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/INQUIRY_BY_UID")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " & token)
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            ' Each result.data element maps to one model through
                            ' parseInQuiryResualt, in the server's order.
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "", .success = True, .result = parseInQuiryResualt(jsnResualt)}
                        Else
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorINQUIRYResponseModel With {.erorr = ex.Message, .success = False}
            End Try

        End Function

        '------------------------------
        ''' <summary>
        ''' این متد برای دریافت اطلاعات و وضعیت صورتحساب ها با استفاده از شماره مرجع، برای صورتحساب هایی که پیش از این توسط پکت صف شده اند، به کار می رود
        ''' </summary>
        ''' <param name="token"></param>
        ''' <param name="referenceNumbers"></param>
        ''' <returns></returns>
        Public Async Function INQUIRY_BY_REFERENCE_NUMBER(token As String, referenceNumbers As String()) As Task(Of TaxCollectorINQUIRYResponseModel)

            Try
                Dim timestamp As String = DateTime.Now.ToFileTime.ToString()
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", timestamp)
                header.Add("timestamp", timestamp)
                header.Add("Authorization", token)
                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "INQUIRY_BY_REFERENCE_NUMBER")
                packet.Add("retry", False)

                Dim data As New JObject
                ' The whole array is sent under the single key "referenceNumber".
                data.Add("referenceNumber", JToken.FromObject(referenceNumbers))
                packet.Add("data", data)

                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", "")
                packet.Add("dataSignature", "")

                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/INQUIRY_BY_REFERENCE_NUMBER")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " & token)
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "", .success = True, .result = parseInQuiryResualt(jsnResualt)}
                        Else
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorINQUIRYResponseModel With {.erorr = ex.Message, .success = False}
            End Try

        End Function

        '------------------------------
        ''' <summary>
        ''' این متد برای دریافت اطلاعات و وضعیت صورتحساب ها با استفاده از زمان ارسال صورتحساب، برای صورتحساب هایی که پیش از این توسط پکت صف شده اند، به کار می رود
        ''' </summary>
        ''' <param name="token"></param>
        ''' <param name="inTime"></param>
        ''' <returns></returns>
        Public Async Function INQUIRY_BY_TIME(token As String, inTime As String) As Task(Of TaxCollectorINQUIRYResponseModel)

            Try
                Dim timestamp As String = DateTime.Now.ToFileTime.ToString()
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", timestamp)
                header.Add("timestamp", timestamp)
                header.Add("Authorization", token)
                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "INQUIRY_BY_TIME")
                packet.Add("retry", False)

                Dim data As New JObject
                ' inTime is passed through as text, with no date parsing or formatting here.
                data.Add("time", inTime)
                packet.Add("data", data)

                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", "")
                packet.Add("dataSignature", "")

                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/INQUIRY_BY_TIME")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " & token)
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "", .success = True, .result = parseInQuiryResualt(jsnResualt)}
                        Else
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorINQUIRYResponseModel With {.erorr = ex.Message, .success = False}
            End Try

        End Function

        '------------------------------
        ''' <summary>
        ''' این متد برای دریافت اطلاعات و وضعیت صورتحساب ها با استفاده از انتخاب بازه ای زمان ارسال صورتحساب، برای صورتحساب هایی که پیش از این توسط پکت صف شده اند، به کار می رود
        ''' </summary>
        ''' <param name="token"></param>
        ''' <param name="startDate"></param>
        ''' <param name="endDate"></param>
        ''' <returns></returns>
        Public Async Function INQUIRY_BY_TIME_RANGE(token As String, startDate As String, endDate As String) As Task(Of TaxCollectorINQUIRYResponseModel)

            Try
                Dim timestamp As String = DateTime.Now.ToFileTime.ToString()
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", timestamp)
                header.Add("timestamp", timestamp)
                header.Add("Authorization", token)
                Dim packet As New JObject
                packet.Add("uid", Nothing)
                packet.Add("packetType", "INQUIRY_BY_TIME_RANGE")
                packet.Add("retry", False)

                Dim data As New JObject
                ' startDate and endDate are passed through as text. Their order and format are not
                ' checked here.
                data.Add("startDate", startDate)
                data.Add("endDate", endDate)
                packet.Add("data", data)
                packet.Add("encryptionKeyId", Nothing)
                packet.Add("symmetricKey", "")
                packet.Add("iv", "")
                packet.Add("fiscalId", "")
                packet.Add("dataSignature", "")

                Dim stp As String = NormalJson(packet, header)
                Dim sig As String = SignData(stp)

                Dim body As New JObject
                body.Add("packet", packet)
                body.Add("time", 1)
                body.Add("signature", sig)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "sync/INQUIRY_BY_TIME_RANGE")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " & token)
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = "", .success = True, .result = parseInQuiryResualt(jsnResualt)}
                        Else
                            Return New TaxCollectorINQUIRYResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorINQUIRYResponseModel With {.erorr = ex.Message, .success = False}
            End Try

        End Function
        '------------------------------
        ''' <summary>
        ''' صف کردن پکت
        ''' </summary>
        ''' <param name="token"></param>
        ''' <param name="serverPublicKey"></param>
        ''' <param name="encryptionKeyId"></param>
        ''' <param name="packetType"></param>
        ''' <param name="uid"></param>
        ''' <param name="invoice"></param>
        ''' <returns></returns>
        Public Async Function ENQUEUE(token As String, serverPublicKey As String, encryptionKeyId As String, packetType As String, uid As String, invoice As TaxCollectorInvoiceModel) As Task(Of TaxCollectorENQUEUEResponseModel)

            ' Sends one invoice in order: serialize it, sign its canonical form (dataSignature),
            ' encrypt it under a fresh key and IV, wrap the key with serverPublicKey, sign the
            ' packet plus headers, and post. serverPublicKey and encryptionKeyId must match the
            ' key the server expects. The publicKeys_key and publicKeys_id from
            ' GET_SERVER_INFORMATION are the same kind of values.
            Try
                Dim json = JsonConvert.SerializeObject(invoice)
                ' Removes ".0" from numbers followed by another property. For example,
                ' {"a":12.0,"b":1} becomes {"a":12,"b":1}. A ".0" on the last property, which is
                ' followed by "}", is left alone.
                json = json.Replace(".0,""", ",""")
                Dim utf8 As Byte() = Encoding.UTF8.GetBytes(json)
                ' The data signature is computed over the canonical form of the invoice object,
                ' not over the trimmed JSON text that gets encrypted.
                Dim stp As String = NormalJson(invoice, Nothing)
                Dim sig As String = SignData(stp)


                Dim AesSecretKey As Byte() = GenerateAesSecretKey()

                Dim AesIv As Byte() = GenerateIv()

                ' BitConverter gives uppercase pairs joined by "-". Removing the dashes leaves 64
                ' hex characters for the 32-byte key.
                Dim AesSecretKeyString As String = BitConverter.ToString(AesSecretKey).Replace("-", "")
                Dim AESSecretKeyEncrypted = EncryptData(AesSecretKeyString, serverPublicKey)

                ' The invoice bytes are first XORed with the repeating AES key and then encrypted
                ' with AES-GCM under that same key and the IV. Reading the data back means
                ' decrypting and then XORing with the key again.
                Dim EnvelopedPacket = AesEncrypt([Xor](utf8, AesSecretKey), AesSecretKey, AesIv)

                Dim timestamp As String = DateTime.Now.ToFileTime.ToString()
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", timestamp)
                header.Add("timestamp", timestamp)
                header.Add("Authorization", token)

                Dim packet As New JObject
                packet.Add("uid", uid)
                packet.Add("packetType", packetType)
                packet.Add("retry", False)
                packet.Add("data", EnvelopedPacket)
                packet.Add("encryptionKeyId", encryptionKeyId)
                packet.Add("symmetricKey", AESSecretKeyEncrypted)
                ' The IV is sent as 32 uppercase hex characters.
                packet.Add("iv", BitConverter.ToString(AesIv).Replace("-", ""))
                packet.Add("fiscalId", Me.userName)
                packet.Add("dataSignature", sig)


                ' The envelope signature covers {"packet": ...} merged with the header entries.
                ' The body below carries the same packet inside a "packets" array.
                Dim p As New JObject
                p.Add("packet", packet)
                Dim stpEnvelope As String = NormalJson(p, header)
                Dim EnvelopedPacketSignature As String = SignData(stpEnvelope)

                Dim body As New JObject

                ' A one-element packets array, so the reply is expected to hold one result.
                body.Add("packets", JToken.FromObject(New JToken() {packet}))
                body.Add("signatureKeyId", Nothing)
                body.Add("signature", EnvelopedPacketSignature)
                body.Add("time", 1)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "async/normal-enqueue")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " & token)
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Return New TaxCollectorENQUEUEResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False}
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        If jsnResualt("result") IsNot Nothing Then
                            ' Only the first result is read. A null or missing errorCode means the
                            ' invoice was accepted and referenceNumber is returned. Otherwise
                            ' errorDetail becomes the message.
                            Dim jsnR As JToken = jsnResualt("result")(0)
                            If jsnR("errorCode").Value(Of Integer?) Is Nothing Then
                                Dim referenceNumber As String = jsnR("referenceNumber").Value(Of String)
                                Return New TaxCollectorENQUEUEResponseModel With {.erorr = "", .success = True, .referenceNumber = referenceNumber}
                            Else
                                Return New TaxCollectorENQUEUEResponseModel With {.erorr = jsnR("errorDetail").Value(Of String), .success = False}
                            End If
                        Else
                            Return New TaxCollectorENQUEUEResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False}
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Return New TaxCollectorENQUEUEResponseModel With {.erorr = ex.Message, .success = False}
            End Try
        End Function

#Region "ENQUEUE_Multiple_Invoice"
        ''' <summary>
        ''' Batch form of ENQUEUE. Each invoice gets its own key, IV, data signature and packet, in
        ''' list order, and one envelope signature covers the whole batch. It always returns a list.
        ''' On success there is one entry per server result, and any failure before results are
        ''' available gives a single entry without a uid.
        ''' </summary>
        Public Async Function ENQUEUE_Multiple_Invoice(token As String, serverPublicKey As String, encryptionKeyId As String, packetType As String, invoices As List(Of TaxCollectorComplexInvoiceModel)) As Task(Of List(Of TaxCollectorENQUEUEResponseModel))

            Try
                Dim timestamp As String = DateTime.Now.ToFileTime.ToString()
                Dim header As New Dictionary(Of String, String)
                header.Add("requestTraceId", timestamp)
                header.Add("timestamp", timestamp)
                header.Add("Authorization", token)
                ' Parallel arrays. sp holds {"packet": ...} wrappers for signing, and packets
                ' holds the bare packets for the body. Both are indexed by itr in invoice order.
                Dim sp As JToken() = New JToken(invoices.Count - 1) {}
                Dim packets As JToken() = New JToken(invoices.Count - 1) {}
                Dim itr As Integer = 0
                For Each invoice In invoices
                    Dim json = JsonConvert.SerializeObject(invoice.invoice)
                    json = json.Replace(".0,""", ",""")
                    Dim utf8 As Byte() = Encoding.UTF8.GetBytes(json)
                    Dim stp As String = NormalJson(invoice.invoice, Nothing)
                    Dim sig As String = SignData(stp)


                    Dim AesSecretKey As Byte() = GenerateAesSecretKey()

                    Dim AesIv As Byte() = GenerateIv()

                    Dim AesSecretKeyString As String = BitConverter.ToString(AesSecretKey).Replace("-", "")
                    Dim AESSecretKeyEncrypted = EncryptData(AesSecretKeyString, serverPublicKey)

                    Dim EnvelopedPacket = AesEncrypt([Xor](utf8, AesSecretKey), AesSecretKey, AesIv)

                    Dim packet As New JObject
                    packet.Add("uid", invoice.uid)
                    packet.Add("packetType", packetType)
                    packet.Add("retry", False)
                    packet.Add("data", EnvelopedPacket)
                    packet.Add("encryptionKeyId", encryptionKeyId)
                    packet.Add("symmetricKey", AESSecretKeyEncrypted)
                    packet.Add("iv", BitConverter.ToString(AesIv).Replace("-", ""))
                    packet.Add("fiscalId", Me.userName)
                    packet.Add("dataSignature", sig)


                    Dim p As New JObject
                    p.Add("packet", packet)

                    packets(itr) = packet
                    sp(itr) = p
                    itr += 1
                Next

                ' The list of wrappers is signed as {"packets":[{"packet":...},...]} together with
                ' the headers. The body below sends bare packets, so the signed structure and the
                ' sent structure differ by that wrapping level.
                Dim stpEnvelope As String = NormalJson(sp.ToList(), header)
                Dim EnvelopedPacketSignature As String = SignData(stpEnvelope)

                Dim body As New JObject

                ' The packets are sent in the same order as the invoices list.
                body.Add("packets", JToken.FromObject(packets))
                body.Add("signatureKeyId", Nothing)
                body.Add("signature", EnvelopedPacketSignature)
                body.Add("time", 1)

                Using client As New Net.Http.HttpClient()
                    Using request As New Net.Http.HttpRequestMessage(New Net.Http.HttpMethod("POST"), baseUrl & "async/normal-enqueue")
                        request.Headers.TryAddWithoutValidation("requestTraceId", header("requestTraceId"))
                        request.Headers.TryAddWithoutValidation("timestamp", header("timestamp"))
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " & token)
                        request.Content = New Net.Http.StringContent(body.ToString(), Encoding.UTF8, "application/json")
                        request.Content.Headers.ContentType = Net.Http.Headers.MediaTypeHeaderValue.Parse("application/json")

                        Dim response As Net.Http.HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseStr As String = Await response.Content.ReadAsStringAsync()
                        If response.StatusCode <> Net.HttpStatusCode.OK Then
                            Dim erLst As New List(Of TaxCollectorENQUEUEResponseModel)
                            erLst.Add(New TaxCollectorENQUEUEResponseModel With {.erorr = "ارتباط شبکه ای با سرور سامانه مودیان برقرار نگردید . کد وضیعت " & CType(response.StatusCode, Integer) & Environment.NewLine & responseStr, .success = False})
                            Return erLst
                        End If

                        Dim jsnResualt As JObject = JsonConvert.DeserializeObject(Of JObject)(responseStr)
                        Dim lst As New List(Of TaxCollectorENQUEUEResponseModel)
                        If jsnResualt("result") IsNot Nothing Then
                            ' One model is built per server result. uid is copied back when
                            ' present, so callers can match results to invoices by uid rather than
                            ' by position.
                            For Each jsnR In jsnResualt("result")
                                Dim uid As String = ""
                                Try
                                    uid = jsnR("uid").Value(Of String)
                                Catch
                                End Try
                                ' A null or missing errorCode counts as accepted. Any other value
                                ' takes the errorDetail text as the message.
                                If jsnR("errorCode").Value(Of Integer?) Is Nothing Then
                                    Dim referenceNumber As String = jsnR("referenceNumber").Value(Of String)
                                    lst.Add(New TaxCollectorENQUEUEResponseModel With {.erorr = "", .success = True, .referenceNumber = referenceNumber, .uid = uid})
                                Else
                                    lst.Add(New TaxCollectorENQUEUEResponseModel With {.erorr = jsnR("errorDetail").Value(Of String), .success = False, .uid = uid})
                                End If
                            Next
                        Else
                            ' A reply without "result" yields a single failed entry with no uid,
                            ' even for a multi-invoice batch.
                            lst.Add(New TaxCollectorENQUEUEResponseModel With {.erorr = erorrsParse(jsnResualt), .success = False})
                        End If
                        Return lst
                    End Using
                End Using
            Catch ex As Exception
                ' Exceptions are returned in the same one-element list shape as the other batch
                ' failures.
                Dim lst As New List(Of TaxCollectorENQUEUEResponseModel)
                lst.Add(New TaxCollectorENQUEUEResponseModel With {.erorr = ex.Message, .success = False})
                Return lst
            End Try
        End Function

#End Region
#End Region
    End Class
End Namespace
