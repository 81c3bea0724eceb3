' Response shapes for tax collector calls. The base holds a success flag and error text. One
' subclass adds a token and its expiry, and another adds trade name, fiscal status, sale threshold
' and economic code.
Namespace TaxCollector
Public Class TaxCollectorResponseModel
    Property success As Boolean
    Property erorr As String
End Class

Public Class TaxCollectorGetTokenResponseModel
    Inherits TaxCollectorResponseModel
    Property token As String
    Property expiresIn As Long
End Class

Public Class TaxCollectorGetFisicalResponseModel
    Inherits TaxCollectorResponseModel
    Property nameTrade As String
    Property fiscalStatus As String
    ''' <summary>
    ''' Nullable, so an absent threshold stays Nothing rather than becoming zero.
    ''' </summary>
    Property saleThreshold As Double?
    Property economicCode As String
End Class
End Namespace
