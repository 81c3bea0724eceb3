' Extends the shared response base with taxpayer details, all held as strings: trade name, status,
' type, postal code and address.
Namespace TaxCollector
Public Class TaxCollectorGetEconomicCodeInformationResponseModel
    Inherits TaxCollectorResponseModel
    Public Property nameTrade As String
    Public Property taxpayerStatus As String
    Public Property taxpayerType As String
    Public Property postalcodeTaxpayer As String
    Public Property addressTaxpayer As String
End Class
End Namespace
