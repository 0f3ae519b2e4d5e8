' Stands in for the maker's Zalbevio.Encryption library, which cannot be had here: real Triple DES
' keyed by the three 8-character key parts, hex text in and out. Authenticate accepts no key.
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.Zalbevio.Encryption

    Public Class TripleDES

        ''' <summary>
        ''' Checks a licence key. No key is accepted; encryption does not depend on the answer.
        ''' </summary>
        Public Function Authenticate(ByVal sLicenceKey As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Encrypts text whose length is a multiple of 8 and returns the cipher bytes as hex.
        ''' </summary>
        Public Function Encrypt(ByVal sText As String, ByVal sKey1 As String, ByVal sKey2 As String, ByVal sKey3 As String) As String
            Return Transform(Encoding.ASCII.GetBytes(sText), True, sKey1 & sKey2 & sKey3)
        End Function

        ''' <summary>
        ''' Decrypts hex cipher text and returns the plain bytes as hex.
        ''' </summary>
        Public Function Decrypt(ByVal sHex As String, ByVal sKey1 As String, ByVal sKey2 As String, ByVal sKey3 As String) As String
            Return Transform(HexToBytes(sHex), False, sKey1 & sKey2 & sKey3)
        End Function

        Public Function HexToAscii(ByVal sHex As String) As String
            Return Encoding.ASCII.GetString(HexToBytes(sHex))
        End Function

        Private Shared Function Transform(ByVal aData As Byte(), ByVal bEncrypt As Boolean, ByVal sKey As String) As String
            Using o3DES As New TripleDESCryptoServiceProvider
                o3DES.Key = Encoding.ASCII.GetBytes(sKey)
                o3DES.Mode = CipherMode.ECB
                o3DES.Padding = PaddingMode.None
                Dim oTransform As ICryptoTransform = If(bEncrypt, o3DES.CreateEncryptor(), o3DES.CreateDecryptor())
                Return BitConverter.ToString(oTransform.TransformFinalBlock(aData, 0, aData.Length)).Replace("-", String.Empty)
            End Using
        End Function

        Private Shared Function HexToBytes(ByVal sHex As String) As Byte()
            Dim aData(sHex.Length \ 2 - 1) As Byte
            For i As Integer = 0 To aData.Length - 1
                aData(i) = Convert.ToByte(sHex.Substring(i * 2, 2), 16)
            Next
            Return aData
        End Function

    End Class

End Namespace
