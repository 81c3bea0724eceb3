' Assembles one invoice from a header, item lines, payments and key/value extensions; none of the
' lists is created here, so each is Nothing until assigned.
Namespace TaxCollector
    Public Class TaxCollectorInvoiceModel
        Public Property header As TaxCollectorInvoiceHeaderModel
        Public Property body As List(Of TaxCollectorInvoiceBodyModel)
        Public Property payments As List(Of TaxCollectorInvoicePaymentsModel)
        Public Property extension As List(Of TaxCollectorInvoiceExtensionModel)
    End Class
    ''' <summary>
    ''' Pairs a whole invoice with a separate string uid.
    ''' </summary>
    Public Class TaxCollectorComplexInvoiceModel
        Public Property invoice As TaxCollectorInvoiceModel
        Public Property uid As String
    End Class
End Namespace
