' When the form loads, it checks the stored settings for a private key and user name, then looks
' up the local invoice by ReferenceNumberToInquiry. It gets a token from TaxCollectorHelper and
' queries that one reference number. The first result's status and confirmation id are shown, its
' errors and warnings are bound to grids, and the invoice is saved through InvoiceBl.Edit.
' ReferenceNumberToInquiry must be set before the form is shown, because Load reads it.
Imports Tax_Collector_App.TaxCollector

Public Class InqueryResualtFrm
    Public Property ReferenceNumberToInquiry As String
    Private Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        NewInvoiceFrm.button3_Click(Me, e)
        Me.Close()
    End Sub

    Private Sub panel1_Paint(sender As Object, e As PaintEventArgs) Handles panel1.Paint

    End Sub

    Private Async Sub InqueryResualtFrm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sttBl = New SettingBl
        Dim stt = sttBl.GetOne()
        ' A missing settings row and an empty private key both show the same message and stop the
        ' load.
        If stt Is Nothing Then
            MessageBox.Show("کلید خصوصی را وارد تنظیمات نرم افزار نمایید")
            Return
        End If
        If String.IsNullOrEmpty(stt.PrivateKey) Then
            MessageBox.Show("کلید خصوصی را وارد تنظیمات نرم افزار نمایید")
            Return
        End If
        If String.IsNullOrEmpty(stt.UserName) Then
            MessageBox.Show("نام کاربری خود را وارد تنظیمات نرم افزار نمایید")
            Return
        End If
        Dim invoiceBl = New InvoiceBl
        Dim invoice = invoiceBl.GetOneByReferenceNumber(ReferenceNumberToInquiry)
        If invoice Is Nothing Then
            MessageBox.Show("اطلاعات صورتحساب یافت نشد")
            Return
        End If

        ' The inquiry call takes an array, but only one reference is sent, so only result(0) is
        ' read.
        Dim referenceNumbers() As String = {ReferenceNumberToInquiry}
        Dim _TaxCollector As New TaxCollector.TaxCollectorHelper(stt.UserName, stt.PrivateKey, stt.IsSandBox, True)
        ' Labels are cleared first so they stay blank if the token or inquiry call fails.
        invoiceStatus.Text = ""
        confirmationReferenceNumberLb.Text = ""
        Dim resToken = Await _TaxCollector.GET_TOKEN()

        If (resToken.success) Then
            Dim res = Await _TaxCollector.INQUIRY_BY_REFERENCE_NUMBER(resToken.token, referenceNumbers)

            If (res.success) Then
                ' An empty result list shows nothing, saves nothing and raises no message.
                If (res.result.Count > 0) Then
                    invoiceStatus.Text = "وضعیت استعلام صورتحساب = " & res.result(0).status
                    If (invoiceStatus.Text = "وضعیت استعلام صورتحساب = SUCCESS") Then

                    End If
                    confirmationReferenceNumberLb.Text = "شناسه تایید صورتحساب = " & res.result(0).confirmationReferenceId
                    erorrsGrd.DataSource = res.result(0).erorrs
                    warningGrd.DataSource = res.result(0).warnings
                    invoice.Status = res.result(0).status
                    ' Nothing is stored as an empty string, so the saved invoice never holds
                    ' Nothing here.
                    If (res.result(0).confirmationReferenceId Is Nothing) Then
                        invoice.ConfirmationReferenceId = ""
                    Else
                        invoice.ConfirmationReferenceId = res.result(0).confirmationReferenceId
                    End If
                    invoiceBl.Edit(invoice)
                End If

            Else
                MessageBox.Show(res.erorr)
            End If
        Else
            MessageBox.Show(resToken.erorr)
        End If
    End Sub

End Class
