' Holds the stored settings: user name, private key and sandbox flag.
Namespace Tax_Collector_App.Models
Public Class Setting
    Property UserName As String
    Property PrivateKey As String
    Property IsSandBox As Boolean
End Class
End Namespace
