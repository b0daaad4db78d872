Imports System.Text

Namespace VelvaVan
Public Class ServiceEncryptor
    ''' <summary>
    ''' Encrypts Data's bytes in Enc with the RSA key given as XML and returns Base64, or
    ''' String.Empty when the XML, key format or encryption fails.
    ''' </summary>
    Public Shared Function EncryptData(ByVal Data As String, ByVal Enc As Encoding, ByVal XMLKey As String) As String
        With New Security.Cryptography.RSACryptoServiceProvider
            Dim strEncoded As String
            Dim encodedBytes() As Byte
            Dim text As Byte()

            Try
                text = Enc.GetBytes(Data)
                .FromXmlString(XMLKey)
                ' False selects PKCS#1 v1.5 padding; text too long for the key size throws
                ' CryptographicException.
                encodedBytes = .Encrypt(text, False)
                strEncoded = Convert.ToBase64String(encodedBytes)
                Return strEncoded
            Catch ex As System.Security.XmlSyntaxException
            Catch ex As System.FormatException
            Catch ex As System.Security.Cryptography.CryptographicException
            End Try
        End With

        Return String.Empty
    End Function

End Class
End Namespace
