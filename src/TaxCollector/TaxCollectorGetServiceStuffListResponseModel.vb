' Pairs an item id with a tax value and wraps a list of such pairs in a response whose list starts
' empty.
Namespace TaxCollector
Public Class ServiceStuffModel
    Public Property itemId As Long
    Public Property tax As Double
End Class
Public Class TaxCollectorGetServiceStuffListResponseModel
    Inherits TaxCollectorResponseModel
    Public Property result As New List(Of ServiceStuffModel)
End Class
End Namespace
