' Holds an invoice's identifier, reference number, status, confirmation reference and tax ID.
Namespace Tax_Collector_App.Models
Public Class Invoice
   Property UID As String
    Property ReferenceNumber As String
    Property Status As String
    Property ConfirmationReferenceId As String
    Property TaxId As String
End Class
End Namespace
