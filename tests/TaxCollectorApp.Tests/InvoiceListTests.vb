Imports Tax_Collector_App
Imports Tax_Collector_App.Tax_Collector_App.Models
Imports Tax_Collector_App.TaxCollector

''' <summary>
''' Drives InvoiceListFrm on the UI thread through Ui.Run, against a run folder and database that
''' Workplace.Prepare makes anew for each test.
''' </summary>
Public Class InvoiceListTests
    Private Shared Sub Store(referenceNumber As String, status As String, taxId As String)
        ' Stores a row directly, with a new GUID as its UID and no send screen, so a test can
        ' choose any status and tax ID.
        Call New InvoiceBl().Add(New Invoice With {.UID = Guid.NewGuid().ToString(), .ReferenceNumber = referenceNumber, .Status = status, .ConfirmationReferenceId = "", .TaxId = taxId})
    End Sub

    Private Shared Function Shown(list As InvoiceListFrm) As String()
        ' Filters hide grid rows rather than remove them, so only visible rows count; it reads the
        ' reference number in cell 1 and skips the first row, as Database.Invoices does.
        Return list.dataGrd.Rows.Cast(Of DataGridViewRow)().Skip(1).Where(Function(r) r.Visible).Select(Function(r) CStr(r.Cells(1).Value)).ToArray()
    End Function

    <Fact>
    Public Sub OnANewDatabaseTheListOpensAndShowsTheFirstInvoiceSent()
        Ui.Run(Sub()
                   Workplace.Prepare()
                   Dim empty As New InvoiceListFrm()
                   empty.Show()
                   ' The form loads from its timer, so waiting until the timer has switched itself
                   ' off shows that a load on a database holding only the first row runs to its
                   ' end.
                   Ui.PumpUntil(Function() Not empty.Timer1.Enabled)

                   SendTests.Send("invoice-1001.json")
                   Dim sent = Database.Invoices().Single()
                   Dim list As New InvoiceListFrm()
                   list.Show()
                   ' The timer fills ComboBox2, so a non-empty list means the load has run.
                   Ui.PumpUntil(Function() list.ComboBox2.Items.Count > 0)

                   Dim row = list.dataGrd.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = sent.ReferenceNumber)
                   ' Both the Visible flag and a height above 1 are checked, so a row hidden by
                   ' shrinking it would also fail.
                   Assert.True(row.Visible AndAlso row.Height > 1)
                   Assert.Equal({"0001001"}, list.ComboBox2.Items.Cast(Of String)())
               End Sub)
    End Sub

    <Fact>
    Public Sub TheListFiltersTheClientsInvoicesByStatusReferenceNumberAndInvoiceNumber()
        Ui.Run(Sub()
                   Workplace.Prepare()
                   Store("ref-1001-a", "SUCCESS", "A1121604FCC00000003E94")
                   Store("ref-1002-b", "FAILED", "A1121604FCC00000003EA2")
                   Store("ref-1003-c", "SUCCESS", "A1121604FCC00000003EB1")
                   ' This tax ID does not start with the sample memory ID A11216 that
                   ' Workplace.Prepare stores, and the invoice numbers expected below leave it
                   ' out.
                   Store("ref-9001-x", "SUCCESS", "B2232704FCC00000003E95")
                   Dim list As New InvoiceListFrm()
                   list.Show()
                   Ui.PumpUntil(Function() list.ComboBox2.Items.Count > 0)

                   ' The timer filled the invoice numbers and dates from the client's tax IDs.
                   Assert.Equal({"0001001", "0001002", "0001003"}, list.ComboBox2.Items.Cast(Of String)())
                   Assert.Equal({"04FCC"}, list.ComboBox3.Items.Cast(Of String)())

                   ' Each filter runs as soon as its control changes, so the rows can be read
                   ' without pumping.
                   list.ComboBox1.SelectedItem = "SUCCESS"
                   Assert.Equal({"ref-1001-a", "ref-1003-c"}, Shown(list))

                   ' The text 1002 shows ref-1002-b although it is FAILED while SUCCESS is still
                   ' selected, so this filter replaces the status filter instead of narrowing it.
                   list.TextBox2.Text = "1002"
                   Assert.Equal({"ref-1002-b"}, Shown(list))

                   ' Choosing an invoice number likewise leaves only the row whose tax ID carries
                   ' that number.
                   list.ComboBox2.SelectedItem = "0001003"
                   Assert.Equal({"ref-1003-c"}, Shown(list))
                   list.CheckBox1.Checked = True
                   ' With CheckBox1 checked, choosing 0001002 no longer changes the rows, and
                   ' ref-1003-c stays the only one shown.
                   list.ComboBox2.SelectedItem = "0001002"
                   Assert.Equal({"ref-1003-c"}, Shown(list))
               End Sub)
    End Sub

    <Fact>
    Public Sub TheInquiryOfTheSelectedInvoiceUpdatesItsStatusAndConfirmation()
        Ui.Run(Sub()
                   Workplace.Prepare()
                   ' Sends both samples, so the database holds two invoices with the reference
                   ' numbers the server gave them.
                   SendTests.SendTheFolder()
                   Dim sent = New InvoiceBl().GetAll().Single(Function(i) i.TaxId = "A1121604FCC00000003EA2")

                   Dim list As New InvoiceListFrm()
                   list.Show()
                   ' With no row selected, the inquiry button only shows a message and opens no
                   ' form.
                   list.dataGrd.ClearSelection()
                   Ui.Click(list, "button2_Click")
                   Assert.Equal("لطفا یکی از صورتحسابهای لیست فوق را انتخاب نمایید", Ui.Messages.Last())

                   Dim inquiry As InqueryResualtFrm = Nothing
                   ' The inquiry form is kept when first seen and is closed, as a person would
                   ' close it, only once its warning grid has rows, so the server's answer is on
                   ' screen before it closes.
                   Ui.CloseWhen = Function(f)
                                      If TypeOf f Is InqueryResualtFrm Then inquiry = CType(f, InqueryResualtFrm)
                                      Return inquiry Is f AndAlso Ui.Part(Of DataGridView)(f, "warningGrd").RowCount > 0
                                  End Function
                   ' Making a cell of the sent row current is what the inquiry button reads as the
                   ' selection.
                   list.dataGrd.CurrentCell = list.dataGrd.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = sent.ReferenceNumber).Cells(0)
                   Ui.Click(list, "button2_Click")

                   Assert.Equal(sent.ReferenceNumber, inquiry.ReferenceNumberToInquiry)
                   Assert.Equal("وضعیت استعلام صورتحساب = SUCCESS", Ui.Part(Of Label)(inquiry, "invoiceStatus").Text)
                   Assert.Equal("tdis", CType(Ui.Part(Of DataGridView)(inquiry, "warningGrd").DataSource, List(Of TaxCollectorINQUIRYDataModel)).Single().code)
                   ' Reading the row again shows that the inquiry wrote the server's status and
                   ' confirmation ID to the database, not only to the screen.
                   Dim updated = New InvoiceBl().GetOneByReferenceNumber(sent.ReferenceNumber)
                   Assert.Equal("SUCCESS", updated.Status)
                   ' The label holds more text before the confirmation ID, so only its end is
                   ' compared.
                   Assert.EndsWith(updated.ConfirmationReferenceId, Ui.Part(Of Label)(inquiry, "confirmationReferenceNumberLb").Text)
                   Assert.NotEmpty(updated.ConfirmationReferenceId)

                   ' A reference number that no stored row has gives the message as soon as the
                   ' form is shown.
                   Dim unknown As New InqueryResualtFrm With {.ReferenceNumberToInquiry = "unknown"}
                   unknown.Show()
                   Assert.Equal("اطلاعات صورتحساب یافت نشد", Ui.Messages.Last())
               End Sub)
    End Sub
End Class
