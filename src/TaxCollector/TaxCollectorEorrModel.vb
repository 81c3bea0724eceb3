' Holds one error entry: a numeric code, error text and description.
Namespace TaxCollector
    Public Class TaxCollectorEorrModel
    Property Code As Integer
        Property Erorr As String
        Property Description As String
    End Class
End Namespace
