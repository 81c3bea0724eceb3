Imports System.IO
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.OpenSsl
Imports Org.BouncyCastle.Security
Imports Tax_Collector_App
Imports Tax_Collector_App.Tax_Collector_App.Models

''' <summary>
''' Sends sample invoices through NewInvoiceFrm to the servers that TaxServers starts, then checks
''' what reaches the database and the message boxes that Ui records.
''' </summary>
Public Class SendTests
    ''' <summary>
    ''' The send ends by showing a message box, so pumping until the first message is recorded waits
    ''' for the whole send.
    ''' </summary>
    Friend Shared Sub Send(file As String)
        Dim form As New NewInvoiceFrm()
        form.Show()
        Ui.Part(Of TextBox)(form, "selectedFilePathTxt").Text = Workplace.Invoice(file)
        Ui.Click(form, "button1_Click")
        Ui.PumpUntil(Function() Ui.Messages.Count > 0)
    End Sub

    <Fact>
    Public Sub AnInvoiceWithoutTaxIdIsSentAndStoredWaitingWithTheServersReferenceNumber()
        Ui.Run(Sub()
                   Workplace.Prepare()
                   Send("invoice-1001.json")

                   ' Database.Invoices skips the first row, so Single shows that exactly one
                   ' invoice was stored.
                   Dim stored = Database.Invoices().Single()
                   Assert.Equal("Wating", stored.Status)
                   ' The success message ends with the server's reference number on a line of its
                   ' own, and that number is the one stored.
                   Assert.EndsWith(Environment.NewLine & stored.ReferenceNumber, Ui.Messages.Single())
                   ' The file has no tax ID, so the program made one from the memory ID, date and serial 1001.
                   Assert.Matches("^A11216[0-9A-F]{5}00000003E9[0-9]$", stored.TaxId)
               End Sub)
    End Sub

    <Fact>
    Public Sub WithAnotherPrivateKeyTheServersRefusalIsShownAndNothingIsStored()
        ' A new 2048-bit RSA key, written as PKCS#8 PEM, signs requests with a key that does not
        ' match the sample taxpayer's.
        Dim generator As New RsaKeyPairGenerator()
        generator.Init(New KeyGenerationParameters(New SecureRandom(), 2048))
        Dim otherKey As New StringWriter()
        Dim pem As New PemWriter(otherKey)
        pem.WriteObject(New Pkcs8Generator(generator.GenerateKeyPair().Private))
        pem.Writer.Flush()

        Ui.Run(Sub()
                   ' Prepare stores this key in the settings row instead of the sample key.
                   Workplace.Prepare(otherKey.ToString())
                   Send("invoice-1001.json")

                   ' The server's refusal is the only message, and the check below shows that no
                   ' row was stored.
                   Assert.Equal({"امضای درخواست معتبر نیست"}, Ui.Messages)
                   Assert.Empty(Database.Invoices())
               End Sub)
    End Sub

    ''' <summary>Sends both sample invoices with the send screen's folder button.</summary>
    Friend Shared Sub SendTheFolder()
        Dim form As New NewInvoiceFrm()
        form.Show()
        Ui.Click(form, "Button4_Click")
        ' Each sent file shows one message, so two messages mean that both samples are done.
        Ui.PumpUntil(Function() Ui.Messages.Count = 2)
    End Sub

    <Fact>
    Public Sub SendingTheFolderSendsAndStoresEveryJsonFileInIt()
        Ui.Run(Sub()
                   Workplace.Prepare()
                   SendTheFolder()

                   Dim stored = Database.Invoices()
                   Assert.Equal({"A1121604FCC00000003E94", "A1121604FCC00000003EA2"}, stored.Select(Function(i) i.TaxId).OrderBy(Function(t) t))
                   Assert.All(stored, Sub(i) Assert.Equal("Wating", i.Status))
                   ' The last line of each message is a reference number, and once sorted they
                   ' match the stored numbers one for one.
                   Assert.Equal(Ui.Messages.Select(Function(m) m.Split({Environment.NewLine}, StringSplitOptions.None).Last()).OrderBy(Function(r) r),
                                stored.Select(Function(i) i.ReferenceNumber).OrderBy(Function(r) r))
               End Sub)
    End Sub

    <Fact>
    Public Sub EachMissingInputGivesItsMessageAndNothingIsSent()
        Ui.Run(Sub()
                   Workplace.Prepare()
                   ' Resetting after Prepare deletes the settings row that Prepare stored, so the
                   ' second click finds no private key.
                   Database.Reset()
                   Dim form As New NewInvoiceFrm()
                   form.Show()
                   Dim chosen = Ui.Part(Of TextBox)(form, "selectedFilePathTxt")

                   ' Each click below removes one cause: first no file is chosen, then there are
                   ' no settings, then the user name is empty, and last the settings are valid but
                   ' the file is not valid JSON.
                   Ui.Click(form, "button1_Click")
                   chosen.Text = Workplace.Invoice("invoice-1001.json")
                   Ui.Click(form, "button1_Click")
                   Dim settings As New SettingBl()
                   settings.Add(New Setting With {.UserName = "", .PrivateKey = TaxServers.SampleKey})
                   Ui.Click(form, "button1_Click")
                   ' Edit changes the single row that Add made just before.
                   settings.Edit(New Setting With {.UserName = TaxServers.SampleMemoryId, .PrivateKey = TaxServers.SampleKey})
                   File.WriteAllText(Workplace.Invoice("broken.json"), "{""header"": ")
                   chosen.Text = Workplace.Invoice("broken.json")
                   Ui.Click(form, "button1_Click")

                   Assert.Equal({"لطفا فایل صورتحساب را جهت ارسال انتخاب نمایید", "کلید خصوصی را وارد تنظیمات نرم افزار نمایید",
                                 "نام کاربری خود را وارد تنظیمات نرم افزار نمایید", "فایل انتخاب شده قابل پردازش نیست"}, Ui.Messages)
                   ' None of the four attempts stored an invoice.
                   Assert.Empty(Database.Invoices())
               End Sub)
    End Sub
End Class
