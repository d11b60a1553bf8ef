Imports Microsoft.VisualBasic
Imports System
Imports System.Web.Services.Protocols
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Reflection
Imports Calvivik
''' <summary>
''' Placing this on a web method or class makes the SOAP runtime insert EncryptExtension into that
''' method's message pipeline.
''' </summary>
<AttributeUsage(AttributeTargets.Method Or AttributeTargets.Class)> _
Public Class EncryptAttribute
    Inherits SoapExtensionAttribute

    ''' <summary>
    ''' Priority reports this value until the attribute usage sets another.
    ''' </summary>
    Dim m_priority As Integer = 1
    Public Overrides ReadOnly Property ExtensionType() As Type
        Get
            'makes a difference if running on ElvetiaSDK.SoapClient.DLL or ElvetiaSDK.SoapClient.CLIENT.DLL
            If Assembly.GetExecutingAssembly.GetName.FullName.IndexOf("ElvetiaSDK.SoapClient") > -1 Then
                Return GetType(EncryptExtension)
            Else
                'Separate assembly (name is different in source code, but this is in a separate assembly Elvetia.SDK.Client
                Return GetType(EncryptExtension)
            End If
        End Get
    End Property

    Public Overrides Property Priority() As Integer
        Get
            Return m_priority
        End Get
        Set(ByVal Value As Integer)
            m_priority = Value
        End Set
    End Property
End Class

''' <summary>
''' Rewrites each SOAP message on the wire. After serialization, the buffered XML is encrypted with
''' a fresh Rijndael key and IV, which go out wrapped by StringCipher. Before deserialization, the
''' incoming stream is unwrapped into the buffer the deserializer reads. The runtime calls
''' GetInitializer, Initialize, ChainStream and then ProcessMessage per stage, so cryptoSvcProv is
''' settled before it is tested.
''' </summary>
Public Class EncryptExtension
    Inherits SoapExtension

    ''' <summary>
    ''' oldStream is the transport stream; newStream is the buffer the serializer writes to and the
    ''' deserializer reads from.
    ''' </summary>
    Dim oldStream As Stream
    Dim newStream As MemoryStream

    Dim key As Byte()
    Dim iv As Byte()

    ''' <summary>
    ''' Sixteen fill bytes, one block's worth, used by Encrypt because the cipher runs with
    ''' PaddingMode.None.
    ''' </summary>
    Dim paddingBytes As Byte() = New Byte(15) {32, 32, 32, 32, 32, 32, 32, 32,
                                               32, 32, 32, 32, 32, 32, 32, 32}

    Dim cryptoSvcProv As SymmetricAlgorithm

    ''' <summary>
    ''' With no provider, the original stream is returned, so messages of unmarked services pass
    ''' through untouched.
    ''' </summary>
    Public Overrides Function ChainStream(ByVal stream As Stream) As Stream
        If cryptoSvcProv Is Nothing Then
            Return stream
        Else
            oldStream = stream
            newStream = New MemoryStream()
            Return newStream
        End If
    End Function

    ''' <summary>
    ''' Each call generates a random key and IV and copies them to the key and iv fields. With
    ''' Padding None, every write must total a multiple of the 16-byte block, which Encrypt ensures
    ''' by hand.
    ''' </summary>
    Private Function InitializeCryptoServiceProvider() As SymmetricAlgorithm
        Dim cryptoSvcProv As SymmetricAlgorithm = Rijndael.Create()
        cryptoSvcProv.GenerateKey()
        cryptoSvcProv.GenerateIV()
        key = cryptoSvcProv.Key
        iv = cryptoSvcProv.IV
        cryptoSvcProv.Mode = CipherMode.CBC
        cryptoSvcProv.Padding = PaddingMode.None
        Return cryptoSvcProv
    End Function

    Public Overrides Function GetInitializer( _
     ByVal methodInfo As LogicalMethodInfo, _
     ByVal attribute As SoapExtensionAttribute) As Object
        Return InitializeCryptoServiceProvider()
    End Function

    ''' <summary>
    ''' Returns Nothing unless the type carries EncryptAttribute under one of the two type names.
    ''' Nothing leaves cryptoSvcProv empty and turns the extension into a pass-through.
    ''' </summary>
    Public Overrides Function GetInitializer(ByVal webServiceType As Type) As Object
        If webServiceType.GetCustomAttributes(System.Type.GetType("ElviNex.Elvetia.SDK.Client.EncryptAttribute"), False).Length > 0 OrElse _
        webServiceType.GetCustomAttributes(System.Type.GetType("Elvetia.SDK.Client.EncryptAttribute"), False).Length > 0 Then
            Return InitializeCryptoServiceProvider()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' DirectCast of Nothing yields Nothing, so the pass-through case survives this step.
    ''' </summary>
    Public Overrides Sub Initialize(ByVal initializer As Object)
        cryptoSvcProv = DirectCast(initializer, SymmetricAlgorithm)
        ' The initializer is cached per method; each message gets a key and IV of its own.
        If cryptoSvcProv IsNot Nothing Then cryptoSvcProv = InitializeCryptoServiceProvider()
    End Sub

    Public Overrides Sub ProcessMessage(ByVal message As SoapMessage)
        If cryptoSvcProv Is Nothing Then
            Exit Sub
        Else
            ' Only the two stages that touch the wire stream do work; the others do nothing.
            Select Case message.Stage
                Case SoapMessageStage.BeforeSerialize
                Case SoapMessageStage.AfterSerialize
                    Encrypt(message)
                Case SoapMessageStage.BeforeDeserialize
                    Decrypt(message)
                Case SoapMessageStage.AfterDeserialize
                Case Else
                    Throw New Exception("invalid stage")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes, in order, to oldStream: the StringCipher-wrapped Base64 key, the "||%%" marker, the
    ''' wrapped IV, the marker again, then the Base64 ciphertext.
    ''' </summary>
    Public Sub Encrypt(ByVal message As SoapMessage)
        Dim bytes() As Byte
        Dim str As String
        Try
            Dim encryptedStream As New MemoryStream
            Dim encryptingStream As CryptoStream
            encryptingStream = New CryptoStream(encryptedStream, cryptoSvcProv.CreateEncryptor(), CryptoStreamMode.Write)
            encryptingStream.Write(newStream.GetBuffer(), 0, CInt(newStream.Length))
            ' Counts the bytes past the last full block. With a 16-byte block and 100 bytes of XML
            ' this is 4, so 12 fill bytes follow and 112 cipher bytes result; at 96 bytes it is 0
            ' and nothing is added.
            Dim remainingBytes As Integer = CInt(newStream.Length Mod CDec(cryptoSvcProv.BlockSize / 8))
            If (remainingBytes > 0) Then
                encryptingStream.Write(paddingBytes, 0, CInt(cryptoSvcProv.BlockSize / 8) - remainingBytes)
            End If
            encryptingStream.FlushFinalBlock()
            encryptingStream.Flush()

            str = StringCipher.Encrypt(Convert.ToBase64String(cryptoSvcProv.Key))
            bytes = Encoding.UTF8.GetBytes(str + "||%%")
            oldStream.Write(bytes, 0, bytes.Length)

            str = StringCipher.Encrypt(Convert.ToBase64String(cryptoSvcProv.IV))
            bytes = Encoding.UTF8.GetBytes(str + "||%%")
            oldStream.Write(bytes, 0, bytes.Length)

            ' GetBuffer can be longer than the data, so only the first Length bytes are encoded.
            str = Convert.ToBase64String(encryptedStream.GetBuffer(), 0, CInt(encryptedStream.Length))
            bytes = Encoding.UTF8.GetBytes(str)
            oldStream.Write(bytes, 0, bytes.Length)
            oldStream.Flush()
            encryptingStream.Close()
            encryptedStream.Close()
            Try
                ' A non-seekable transport stream throws here, and the exception is ignored.
                oldStream.Position = 0
            Catch ex As Exception
            End Try
        Catch e As Exception
            Throw e
        End Try
    End Sub 'Encrypt

    ''' <summary>
    ''' Reads oldStream line by line, fills newStream with plain XML and rewinds it for the
    ''' deserializer. An empty first line leaves newStream empty.
    ''' </summary>
    Public Sub Decrypt(ByVal message As SoapMessage)
        Try
            Dim strmReader As New StreamReader(oldStream, System.Text.Encoding.UTF8)
            Try
                oldStream.Seek(0, SeekOrigin.Begin)
            Catch ex As Exception
            End Try

            Dim symmKey As String = strmReader.ReadLine()
            If symmKey = "" Then
                Exit Sub
            ElseIf symmKey.ToUpper.IndexOf("SOAPEXCEPTION") > -1 Then
                symmKey += strmReader.ReadToEnd()
                If oldStream.CanSeek Then
                    oldStream.Seek(0, SeekOrigin.Begin)
                End If
                Dim faultBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(symmKey)
                newStream.Write(faultBytes, 0, faultBytes.Length)
                newStream.Position = 0
                Exit Sub
            Else
                ' The first line is taken as the wrapped key; StringCipher.Decrypt followed by
                ' Base64 decoding gives the raw key bytes.
                Dim symmKeyByte() As Byte = Convert.FromBase64String(StringCipher.Decrypt(symmKey))
                If System.Text.Encoding.UTF8.GetString(symmKeyByte).Substring(0, 5).ToUpper = "<?xml".ToUpper Then
                    'This is to be compatible with a new version of webservices.
                    'We were accidently decrypting non encrypted data
                    If oldStream.CanSeek Then
                        oldStream.Seek(0, SeekOrigin.Begin)
                        ' The reader has already buffered text past the first line, so its buffer
                        ' must be dropped after the seek, or ReadToEnd would resume mid-stream.
                        strmReader.DiscardBufferedData()
                    End If
                    symmKey = strmReader.ReadToEnd()
                    strmReader.Close()
                    Dim tempbytes() As Byte = System.Text.Encoding.UTF8.GetBytes(symmKey)
                    newStream.Write(tempbytes, 0, tempbytes.Length)
                    newStream.Position = 0
                Else
                    ' The second line is the wrapped IV, and the rest is Base64 ciphertext. The
                    ' sender's key and IV go to CreateDecryptor, while cryptoSvcProv only supplies
                    ' CBC mode and no padding.
                    Dim ivByte() As Byte = Convert.FromBase64String(StringCipher.Decrypt(strmReader.ReadLine()))
                    Dim cryptoStream As CryptoStream
                    Dim cipherText() As Byte
                    Dim encString As String = strmReader.ReadToEnd()
                    strmReader.Close()
                    cipherText = Convert.FromBase64String(encString)
                    Dim rStream As New MemoryStream(cipherText)
                    ' With padding None, the plaintext is as long as the ciphertext, so it fits
                    ' the fixed-size MemoryStream built over cipherText. Any fill bytes the sender
                    ' appended stay at the end of the XML.
                    cryptoStream = New CryptoStream(rStream, cryptoSvcProv.CreateDecryptor(symmKeyByte, ivByte), CryptoStreamMode.Write)
                    cryptoStream.Write(cipherText, 0, cipherText.Length)
                    cryptoStream.Close()
                    Dim rText() As Byte = rStream.ToArray()
                    newStream.Write(rText, 0, rText.Length)
                    newStream.Position = 0
                    rStream.Close()
                End If
            End If
            ' Leaves the transport stream at its start when it can seek, as the fault and
            ' plain-XML paths also do before exiting.
            If oldStream.CanSeek Then
                oldStream.Seek(0, SeekOrigin.Begin)
            End If
        Catch e As Exception
            Throw e
        End Try
    End Sub
End Class
