' Lists invoice JSON files, shows a chosen one in four grids and submits invoices to the tax
' collection service through TaxCollectorHelper. Picking a file (button2) or walking the folder
' list (Button4 via sendFolderFile) sets selectedFilePathTxt.Text first, because jsonToInvoice
' reads its file from that box. button1_Click parses the file again, then requests a token, then
' server information, then enqueues the invoice and stores a local Invoice record.
' C:\fs\anvoice_akhar.txt keeps the last selected path, which the Load handler shows again in
' TextBox1.
Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Nodes
Imports TaxIdGenerator
Imports System.Timers

Public Class NewInvoiceFrm

    Private Sub NewInvoiceFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim result As String = ""
        Dim di As New IO.DirectoryInfo("d:\json")

        Dim aryFi As IO.FileInfo() = di.GetFiles("*.json")
        Dim fri As IO.FileInfo

        ComboBox1.Items.Clear()
        For Each fri In aryFi
            ComboBox1.Items.Add(fri.Name)
        Next
        On Error GoTo line1
        ' Any error while reading the saved path, such as a missing file, jumps to line1, so the
        ' form still loads and TextBox1 keeps its value.
        TextBox1.Text = My.Computer.FileSystem.ReadAllText("C:\fs\anvoice_akhar.txt")
        TextBox1.Refresh()
line1:
    End Sub
    Public Sub button2_Click(sender As Object, e As EventArgs) Handles button2.Click
        ' WriteAllText below appends (True), so the old file is deleted first to keep only the
        ' newest path in it.
        If My.Computer.FileSystem.FileExists("C:\fs\anvoice_akhar.txt") Then
            My.Computer.FileSystem.DeleteFile("C:\fs\anvoice_akhar.txt")
        End If

        Dim openResult As DialogResult = openFileDialog1.ShowDialog()
        If openResult = DialogResult.OK Then
            ' This must be set before jsonToInvoice runs, because that method reads the file named
            ' here.
            selectedFilePathTxt.Text = openFileDialog1.FileName
            TextBox1.Text = openFileDialog1.FileName
            TextBox1.Refresh()
            My.Computer.FileSystem.WriteAllText("C:\fs\anvoice_akhar.txt", Trim(TextBox1.Text), True)
            Dim invoiceModel = Me.jsonToInvoice()
            ' The grids are cleared before binding so that a file that fails to parse leaves no
            ' rows from the previous file.
            headerGrd.DataSource = Nothing
            bodyGrd.DataSource = Nothing
            paymentGrd.DataSource = Nothing
            extentionsGrd.DataSource = Nothing

            If invoiceModel IsNot Nothing Then
                ' The header is a single object, so it is wrapped in a one-item list to give the
                ' grid one row to bind.
                Dim headerList As List(Of TaxCollector.TaxCollectorInvoiceHeaderModel) = New List(Of TaxCollector.TaxCollectorInvoiceHeaderModel)
                headerList.Add(invoiceModel.header)
                headerGrd.DataSource = headerList
                bodyGrd.DataSource = invoiceModel.body
                paymentGrd.DataSource = invoiceModel.payments
                extentionsGrd.DataSource = invoiceModel.extension
            Else
                MessageBox.Show("فایل انتخاب شده قابل پردازش نیست")
            End If
        Else

        End If
    End Sub
    Public Sub button3_Click(sender As Object, e As EventArgs) Handles button3.Click
        Me.Close()
    End Sub

    Function GenerateTaxId(ByVal memoryId As String, ByVal serial As Long, ByVal createDate As Date) As String
        Dim helper = New VerhoffProvider
        Return helper.GenerateTaxId(memoryId, serial, createDate)
    End Function
    ''' <summary>
    ''' Any exception returns Nothing, for example an unreadable file, bad JSON, a missing header,
    ''' missing settings or a non-numeric inno. When taxid is empty, one is generated from the
    ''' settings UserName, the invoice number and the issue time.
    ''' </summary>
    Private Function jsonToInvoice() As TaxCollector.TaxCollectorInvoiceModel
        Dim res As TaxCollector.TaxCollectorInvoiceModel
        Try
            Dim invoiceJson As String = File.ReadAllText(selectedFilePathTxt.Text, Encoding.UTF8)
            Dim myJsonNode = JsonNode.Parse(invoiceJson)
            res = JsonSerializer.Deserialize(Of TaxCollector.TaxCollectorInvoiceModel)(myJsonNode)
            If String.IsNullOrEmpty(res.header.taxid) Then
                Dim settingLogic As SettingBl = New SettingBl()
                Dim setting = settingLogic.GetOne()
                ' indatim holds milliseconds since the Unix epoch, so it is divided by 1000 to get
                ' seconds; 1700000000000 becomes 1700000000, which is then turned into a UTC date.
                Dim createDate = DateTimeOffset.FromUnixTimeSeconds(CLng(res.header.indatim.Value / 1000)).UtcDateTime
                ' Long.Parse throws on a non-numeric inno, and the Catch turns that into Nothing.
                res.header.taxid = GenerateTaxId(setting.UserName, Long.Parse(res.header.inno), createDate)
            End If

        Catch ex As Exception
            res = Nothing
        End Try

        Return res
    End Function
    ''' <summary>
    ''' The loop walks the ComboBox1 items in order from index 0. button1_Click is an Async Sub, so
    ''' each sendFolderFile call returns at the first unfinished Await, and the loop moves on
    ''' without waiting for that submission to end.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim timer As Timer = New Timer()
        Dim z As Int16
        timer.Interval = 20000
        timer.Enabled = False
        For z = 0 To ComboBox1.Items.Count - 1

            timer.Enabled = True
            Call sendFolderFile(z, e)
            timer.Enabled = False
        Next
    End Sub

    Private Sub sendFolderFile(ByVal i As Int16, ByVal e As System.EventArgs)
        Dim filepath As String
        ' The file name comes from the list that the Load handler built from this same folder.
        filepath = "d:\json\" + ComboBox1.Items.Item(i)


        If My.Computer.FileSystem.FileExists("C:\fs\anvoice_akhar.txt") Then
            My.Computer.FileSystem.DeleteFile("C:\fs\anvoice_akhar.txt")
        End If

        selectedFilePathTxt.Text = filepath
        TextBox1.Text = filepath
        TextBox1.Refresh()
        My.Computer.FileSystem.WriteAllText("C:\fs\anvoice_akhar.txt", Trim(TextBox1.Text), True)
        Dim invoiceModel = Me.jsonToInvoice()
        headerGrd.DataSource = Nothing
        bodyGrd.DataSource = Nothing
        paymentGrd.DataSource = Nothing
        extentionsGrd.DataSource = Nothing

        If invoiceModel IsNot Nothing Then
            Dim headerList As List(Of TaxCollector.TaxCollectorInvoiceHeaderModel) = New List(Of TaxCollector.TaxCollectorInvoiceHeaderModel)
            headerList.Add(invoiceModel.header)
            headerGrd.DataSource = headerList
            bodyGrd.DataSource = invoiceModel.body
            paymentGrd.DataSource = invoiceModel.payments
            extentionsGrd.DataSource = invoiceModel.extension
            ' button1_Click parses the file again from selectedFilePathTxt.Text, so it submits the
            ' file just bound above.
            Call button1_Click(Me, e)

        Else
            MessageBox.Show("فایل انتخاب شده قابل پردازش نیست")
        End If


    End Sub


    ''' <summary>
    ''' The checks run in order (file chosen, settings present, private key, user name, file
    ''' parses), and the first one that fails shows a message and stops.
    ''' </summary>
    Private Async Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        If String.IsNullOrEmpty(selectedFilePathTxt.Text) Then
            MessageBox.Show("لطفا فایل صورتحساب را جهت ارسال انتخاب نمایید")
            Exit Sub
        End If
        Dim settingLogic As SettingBl = New SettingBl()
        Dim setting = settingLogic.GetOne()
        If setting Is Nothing Then
            MessageBox.Show("کلید خصوصی را وارد تنظیمات نرم افزار نمایید")
            Exit Sub
        End If
        If String.IsNullOrEmpty(setting.PrivateKey) Then
            MessageBox.Show("کلید خصوصی را وارد تنظیمات نرم افزار نمایید")
            Exit Sub
        End If
        If String.IsNullOrEmpty(setting.UserName) Then
            MessageBox.Show("نام کاربری خود را وارد تنظیمات نرم افزار نمایید")
            Exit Sub
        End If

        Dim invoiceModel = Me.jsonToInvoice()
        If invoiceModel Is Nothing Then
            MessageBox.Show("فایل انتخاب شده قابل پردازش نیست")
            Exit Sub
        End If
        Dim invoiceType = "INVOICE.V01"
        ' A new GUID is made for each send and is used both as the enqueue UID and as the stored
        ' record's UID.
        Dim invoiceUID As String = Guid.NewGuid().ToString

        Dim newInvoice As Tax_Collector_App.Models.Invoice = New Tax_Collector_App.Models.Invoice()

        newInvoice.UID = invoiceUID
        newInvoice.Status = "Wating"
        newInvoice.TaxId = invoiceModel.header.taxid
        newInvoice.ConfirmationReferenceId = ""

        Dim taxCollectorCls As TaxCollector.TaxCollectorHelper = New TaxCollector.TaxCollectorHelper(setting.UserName, setting.PrivateKey, setting.IsSandBox, True)

        ' Each call needs what the one before it returned: ENQUEUE uses the token and the server's
        ' public key and key id.
        Dim getTokenRes = Await taxCollectorCls.GET_TOKEN()
        If getTokenRes.success Then
            Dim getServerInfoRes = Await taxCollectorCls.GET_SERVER_INFORMATION()
            If getServerInfoRes.success Then
                Dim enqueueRes = Await taxCollectorCls.ENQUEUE(getTokenRes.token, getServerInfoRes.publicKeys_key, getServerInfoRes.publicKeys_id, invoiceType, invoiceUID, invoiceModel)
                ' The record is saved, with the returned reference number, only after the enqueue
                ' succeeds; the form then closes.
                If enqueueRes.success Then
                    newInvoice.ReferenceNumber = enqueueRes.referenceNumber
                    Dim invoiceLogic As InvoiceBl = New InvoiceBl()
                    invoiceLogic.Add(newInvoice)
                    MessageBox.Show("صورتحساب شما با شناسه رهگیری زیر با موفقیت ارسال گردید. جهت پیگیری نتیجه از قسمت استعلام صورتحساب استفاده نمایید" & Environment.NewLine & enqueueRes.referenceNumber)
                    Me.Close()
                Else
                    MessageBox.Show(enqueueRes.erorr)
                End If
            Else
                MessageBox.Show(getServerInfoRes.erorr)
            End If
        Else
            MessageBox.Show(getTokenRes.erorr)
        End If
    End Sub

End Class
