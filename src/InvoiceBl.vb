''' <summary>
''' Maps rows of the Invoices table to and from Invoice models through the OleDb helper, which takes
''' SQL with positional "?" markers and a dictionary of named values. Reads build a new model from
''' each row with ToString, so NULL columns become empty strings. Writes add their parameters in the
''' same order as the markers. A lookup matches on ReferenceNumber alone, but Edit matches TaxId and
''' ReferenceNumber together.
''' </summary>
Public Class InvoiceBl


    Public Function GetOneByReferenceNumber(ByVal ReferenceNumber As String) As Tax_Collector_App.Models.Invoice

        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("ReferenceNumber", ReferenceNumber)

        Dim dt As DataTable = OleDb.ExecuteReader("Select * from Invoices where ReferenceNumber=?", parameters)
        ' Nothing is returned both when the query gives no table and when no invoice matches, so
        ' callers cannot tell the two cases apart.
        If dt Is Nothing Then Return Nothing
        If dt.Rows.Count <= 0 Then Return Nothing

        ' If ReferenceNumber is duplicated, only the first matching row is used.
        Dim Invoice As New Tax_Collector_App.Models.Invoice
        Invoice.ReferenceNumber = dt.Rows(0)("ReferenceNumber").ToString
        Invoice.UID = dt.Rows(0)("UID").ToString
        Invoice.ConfirmationReferenceId = dt.Rows(0)("ConfirmationReferenceId").ToString
        Invoice.Status = dt.Rows(0)("Status").ToString
        Invoice.TaxId = dt.Rows(0)("TaxId").ToString

        Return Invoice

    End Function

    Public Function GetAll() As List(Of Tax_Collector_App.Models.Invoice)
        Dim dt As DataTable = OleDb.ExecuteReader("Select * from Invoices", Nothing)
        Dim items As New List(Of Tax_Collector_App.Models.Invoice)

        ' A missing table gives Nothing, but a table with no rows gives an empty list, so callers
        ' must handle both.
        If dt Is Nothing Then Return Nothing
        For Each row As DataRow In dt.Rows
            Dim invoice As New Tax_Collector_App.Models.Invoice
            invoice.ReferenceNumber = row("ReferenceNumber").ToString
            invoice.UID = row("UID").ToString
            invoice.Status = row("Status").ToString
            invoice.ConfirmationReferenceId = row("ConfirmationReferenceId").ToString
            invoice.TaxId = row("TaxId").ToString
            items.Add(invoice)
        Next

        Return items
    End Function

    Public Function Add(ByVal record As Tax_Collector_App.Models.Invoice) As Boolean
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("Status", record.Status)
        parameters.Add("UID", record.UID)
        parameters.Add("ReferenceNumber", record.ReferenceNumber)
        parameters.Add("ConfirmationReferenceId", record.ConfirmationReferenceId)
        parameters.Add("TaxId", record.TaxId)
        Return OleDb.ExecuteNonQuery("insert into Invoices (Status,UID,ReferenceNumber,ConfirmationReferenceId,TaxId) values (?,?,?,?,?)", parameters)
    End Function

    Public Function Edit(ByVal record As Tax_Collector_App.Models.Invoice) As Boolean
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("Status", record.Status)
        parameters.Add("ConfirmationReferenceId", record.ConfirmationReferenceId)
        parameters.Add("TaxId", record.TaxId)
        parameters.Add("ReferenceNumber", record.ReferenceNumber)
        ' UID and ReferenceNumber are left unchanged, and a record whose TaxId and ReferenceNumber
        ' pair matches no row updates nothing.
        Return OleDb.ExecuteNonQuery("update Invoices set Status=?,ConfirmationReferenceId=? where TaxId = ? and ReferenceNumber = ?", parameters)
    End Function

End Class
