' Property-only models for enqueue and inquiry replies; an inquiry response holds a list of
' per-item results, each with its own lists of error and warning messages.
Namespace TaxCollector
Public Class TaxCollectorUIDModel
    Public Property uid As String
    Public Property fiscalId As String
End Class

Public Class TaxCollectorINQUIRYDataModel
    Public Property msg As String
    Public Property code As String
End Class

Public Class TaxCollectorINQUIRYModel
    Public Property confirmationReferenceId As String
    Public Property taxResult As String
    Public Property uid As String
    Public Property referenceNumber As String
    Public Property status As String
    ''' <summary>
    ''' Unlike result below, these lists have no initializer and stay Nothing until assigned.
    ''' </summary>
    Public Property erorrs As List(Of TaxCollectorINQUIRYDataModel)
    Public Property warnings As List(Of TaxCollectorINQUIRYDataModel)
    Public Property packetType As String
    Public Property fiscalId As String
End Class

Public Class TaxCollectorINQUIRYResponseModel
    Inherits TaxCollectorResponseModel
    ''' <summary>
    ''' Starts as an empty list, so a new response has zero results rather than Nothing.
    ''' </summary>
    Public Property result As New List(Of TaxCollectorINQUIRYModel)
End Class

Public Class TaxCollectorENQUEUEResponseModel
    Inherits TaxCollectorResponseModel
    Public Property referenceNumber As String
    Public Property uid As String
End Class
End Namespace
