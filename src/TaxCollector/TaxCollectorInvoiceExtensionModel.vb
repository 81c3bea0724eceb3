' Holds one string key and value pair for an invoice's extension list, with DisplayName attributes
' giving each property's displayed label.
Imports System.ComponentModel

Namespace TaxCollector
    Public Class TaxCollectorInvoiceExtensionModel
        ''' <summary>
        ''' فیلد
        ''' </summary>
        <DisplayName("فیلد")>
        Public Property key As String
        ''' <summary>
        ''' مقدار
        ''' </summary>
        <DisplayName("مقدار")>
        Public Property value As String
    End Class
End Namespace
