Imports Elvetia.SDK.Client
Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text


Namespace Global.Calvivik
    ''' <summary>
    ''' Encrypts and decrypts strings with one key and IV fixed in the class; the extension uses it
    ''' to wrap each message's Rijndael key and IV, so both sides need the same bytes here.
    ''' </summary>
    Class StringCipher

        ''' <summary>
        ''' The key is the UTF-8 encoding of the literal, so the literal's byte count sets the key
        ''' size and must be 16, 24 or 32, or assigning it to tDef.Key throws.
        ''' </summary>
        Private Shared ReadOnly Property Key() As Byte()
            Get
                Dim str As String = "REPLACE_WITH_32_CHARACTER_KEY___"
                Dim k() As Byte = System.Text.Encoding.UTF8.GetBytes(str)
                Return k
            End Get

        End Property

        ''' <summary>
        ''' Must encode to exactly 16 bytes, the default 128-bit block of RijndaelManaged, or
        ''' assigning it to tDef.IV throws.
        ''' </summary>
        Private Shared ReadOnly Property IV() As Byte()
            Get
                Return System.Text.Encoding.UTF8.GetBytes("REPLACE_IV_16CHR")
            End Get
        End Property

        ''' <summary>
        ''' PKCS7 always adds 1 to 16 bytes, so a 20-byte input gives 32 cipher bytes and 44 Base64
        ''' characters, and an empty string still gives 24.
        ''' </summary>
        Public Shared Function Encrypt(ByVal s As String) As String
            Try
                Dim buffer() As Byte = System.Text.Encoding.UTF8.GetBytes(s)
                Dim tDef As RijndaelManaged = New RijndaelManaged
                tDef.Mode = CipherMode.CBC
                tDef.Padding = PaddingMode.PKCS7

                tDef.Key = Key
                tDef.IV = IV

                Dim sTrans As ICryptoTransform
                Dim strm As New MemoryStream
                sTrans = tDef.CreateEncryptor()

                Dim encStr As New CryptoStream(strm, sTrans, CryptoStreamMode.Write)
                encStr.Write(buffer, 0, buffer.Length)
                encStr.FlushFinalBlock()
                encStr.Close()

                Dim result As String = Convert.ToBase64String(strm.ToArray())

                Return result

            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Input that is not Base64 throws FormatException, and ciphertext made with other key
        ''' bytes normally fails the padding check with a CryptographicException; both reach the
        ''' caller.
        ''' </summary>
        Public Shared Function Decrypt(ByVal s As String) As String
            Try
                Dim buffer() As Byte = Convert.FromBase64String(s)

                Dim tDef As RijndaelManaged = New RijndaelManaged
                tDef.Mode = CipherMode.CBC
                tDef.Padding = PaddingMode.PKCS7

                tDef.Key = Key
                tDef.IV = IV

                Dim sTrans As ICryptoTransform
                Dim strm As New MemoryStream
                sTrans = tDef.CreateDecryptor()

                Dim decStr As New CryptoStream(strm, sTrans, CryptoStreamMode.Write)
                decStr.Write(buffer, 0, buffer.Length)
                decStr.FlushFinalBlock()
                decStr.Close()

                Dim result As String = System.Text.Encoding.UTF8.GetString(strm.ToArray())

                Return result

            Catch ex As Exception
                Throw ex
            End Try

        End Function

    End Class
End Namespace
