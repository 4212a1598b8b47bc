Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Chiffrement symétrique (AES) des chaînes que le programme garde dans son fichier INI et reçoit
''' de ses services. La clé est tenue par la classe ; le texte chiffré est rendu en Base64.
''' </summary>
Public Class clsEncrypt

    Private Const CLE As String = "talriTec|melroNor|Installation"

    Private m_Aes As Aes = Aes.Create()

    Public Sub New()
        Using sha As SHA256 = SHA256.Create()
            m_Aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(CLE))
        End Using
        Using md5 As MD5 = MD5.Create()
            m_Aes.IV = md5.ComputeHash(Encoding.UTF8.GetBytes(CLE))
        End Using
    End Sub

    Public Function EncryptData(ByVal PlainText As String) As String
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(PlainText)

        Using enc As ICryptoTransform = m_Aes.CreateEncryptor()
            Return Convert.ToBase64String(enc.TransformFinalBlock(bytes, 0, bytes.Length))
        End Using
    End Function

    ''' <summary>
    ''' Un texte qui n'est pas du Base64 ou que EncryptData n'a pas produit lève une exception
    ''' (FormatException ou CryptographicException).
    ''' </summary>
    Public Function DecryptData(ByVal EncryptedText As String) As String
        Dim bytes() As Byte = Convert.FromBase64String(EncryptedText)

        Using dec As ICryptoTransform = m_Aes.CreateDecryptor()
            Return Encoding.UTF8.GetString(dec.TransformFinalBlock(bytes, 0, bytes.Length))
        End Using
    End Function

End Class
