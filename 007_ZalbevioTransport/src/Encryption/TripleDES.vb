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
            Return Transform(Encoding.ASCII.GetBytes(sText), True, sKey1, sKey2, sKey3)
        End Function

        ''' <summary>
        ''' Decrypts hex cipher text and returns the plain bytes as hex.
        ''' </summary>
        Public Function Decrypt(ByVal sHex As String, ByVal sKey1 As String, ByVal sKey2 As String, ByVal sKey3 As String) As String
            Return Transform(HexToBytes(sHex), False, sKey1, sKey2, sKey3)
        End Function

        Public Function HexToAscii(ByVal sHex As String) As String
            Return Encoding.ASCII.GetString(HexToBytes(sHex))
        End Function

        ''' <summary>
        ''' Triple DES in encrypt-decrypt-encrypt order, one single DES step per key part, so that key
        ''' parts which match after DES parity (refused by the framework's TripleDES) still serve.
        ''' </summary>
        Private Shared Function Transform(ByVal aData As Byte(), ByVal bEncrypt As Boolean, ByVal ParamArray aKeys As String()) As String
            If Not bEncrypt Then Array.Reverse(aKeys)
            For i As Integer = 0 To 2
                Using oDES As New DESCryptoServiceProvider
                    oDES.Mode = CipherMode.ECB
                    oDES.Padding = PaddingMode.None
                    Dim aKey As Byte() = Encoding.ASCII.GetBytes(aKeys(i))
                    Dim oTransform As ICryptoTransform = If((i = 1) = bEncrypt, oDES.CreateDecryptor(aKey, New Byte(7) {}), oDES.CreateEncryptor(aKey, New Byte(7) {}))
                    aData = oTransform.TransformFinalBlock(aData, 0, aData.Length)
                End Using
            Next
            Return BitConverter.ToString(aData).Replace("-", String.Empty)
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
