' Extends the shared response base with the server time and one public key's fields, flattened
' into separate string properties.
Namespace TaxCollector
Public Class TaxCollectorGetServerInformationResponseModel
    Inherits TaxCollectorResponseModel
    Public Property serverTime As String
    Public Property publicKeys_key As String
    Public Property publicKeys_id As String
    Public Property publicKeys_algorithm As String
    Public Property publicKeys_urpose As String
End Class
End Namespace
