' Stand-in for System.Security.Cryptography.RSACng, whose constructor throws under Mono. The build
' compiles it into the program only when it is not on Windows; Visual Basic then takes it over the
' System.Core class of the same name, so TaxCollectorHelper.EncryptData stays as it is. It holds a
' public key and encrypts with RSA-OAEP and SHA-256 through BouncyCastle.
Imports Org.BouncyCastle.Crypto.Digests
Imports Org.BouncyCastle.Crypto.Encodings
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Parameters

Namespace Global.System.Security.Cryptography

    Public Class RSACng
        Implements IDisposable
        Private Key As RsaKeyParameters

        Public Sub ImportParameters(parameters As RSAParameters)
            Key = New RsaKeyParameters(False, New Org.BouncyCastle.Math.BigInteger(1, parameters.Modulus),
                                       New Org.BouncyCastle.Math.BigInteger(1, parameters.Exponent))
        End Sub

        Public Function Encrypt(data As Byte(), padding As RSAEncryptionPadding) As Byte()
            If padding <> RSAEncryptionPadding.OaepSHA256 Then Throw New CryptographicException("Only OAEP with SHA-256 is supported.")
            Dim oaep As New OaepEncoding(New RsaEngine(), New Sha256Digest(), New Sha256Digest(), Nothing)
            oaep.Init(True, New ParametersWithRandom(Key, New Org.BouncyCastle.Security.SecureRandom()))
            Return oaep.ProcessBlock(data, 0, data.Length)
        End Function

        ''' <summary>The key is a managed one, with nothing to release.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
