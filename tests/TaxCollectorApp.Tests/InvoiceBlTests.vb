Imports Tax_Collector_App
Imports Tax_Collector_App.Tax_Collector_App.Models

''' <summary>
''' Tests InvoiceBl directly against a database that Database.Reset deletes first, so each test
''' starts from only the row db.sql creates.
''' </summary>
Public Class InvoiceBlTests
    Private Shared Function Stored(uid As String, referenceNumber As String, taxId As String) As Invoice
        ' Builds an invoice as a fresh send stores it, with status "Wating" and an empty
        ' confirmation ID, keyed by the given UID, reference number and tax ID.
        Return New Invoice With {.UID = uid, .ReferenceNumber = referenceNumber, .Status = "Wating", .ConfirmationReferenceId = "", .TaxId = taxId}
    End Function

    <Fact>
    Public Sub InvoicesAreAddedFoundByReferenceNumberAndListed()
        Database.Reset()
        Dim bl As New InvoiceBl()
        ' A new database holds only its first row, every column empty, which no reference number finds.
        Assert.Equal({""}, bl.GetAll().Select(Function(i) i.UID & i.ReferenceNumber & i.Status & i.ConfirmationReferenceId & i.TaxId))
        Assert.Null(bl.GetOneByReferenceNumber(""))
        Assert.True(bl.Add(Stored("u1", "r1", "t1")))
        Assert.True(bl.Add(Stored("u2", "r2", "t2")))

        Dim found = bl.GetOneByReferenceNumber("r2")
        Assert.Equal({"u2", "r2", "Wating", "", "t2"}, {found.UID, found.ReferenceNumber, found.Status, found.ConfirmationReferenceId, found.TaxId})
        Assert.Null(bl.GetOneByReferenceNumber("unknown"))
        ' GetAll returns the empty first row ahead of the added rows, which keep the order in
        ' which they were added.
        Assert.Equal({"", "u1", "u2"}, bl.GetAll().Select(Function(i) i.UID))
    End Sub

    <Fact>
    Public Sub EditChangesStatusAndConfirmationOfTheRowWithThatTaxIdAndReferenceNumberOnly()
        Database.Reset()
        Dim bl As New InvoiceBl()
        bl.Add(Stored("u1", "r1", "t1"))
        ' This row shares only r1 and the next shares only t1, so each matches just one half of
        ' the key that Edit uses.
        bl.Add(Stored("u2", "r1", "t2"))
        bl.Add(Stored("u3", "r3", "t1"))

        ' The UID "other" matches no row, so the edit can only find its row through the tax ID and
        ' reference number.
        Dim edited = Stored("other", "r1", "t1")
        edited.Status = "SUCCESS"
        edited.ConfirmationReferenceId = "c1"
        Assert.True(bl.Edit(edited))

        ' Only u1 has both t1 and r1, so only it changes; the empty first row shows as "||" and
        ' the others keep "Wating" with no confirmation.
        Assert.Equal({"||", "u1|SUCCESS|c1", "u2|Wating|", "u3|Wating|"},
                     bl.GetAll().Select(Function(i) i.UID & "|" & i.Status & "|" & i.ConfirmationReferenceId))
    End Sub
End Class
