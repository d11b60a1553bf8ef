' Defines a COM-visible SOAP header that carries one GUID string. It also defines a SOAP extension
' that gzip-compresses outgoing messages and decompresses incoming ones, plus the attribute that
' attaches that extension. The framework calls GetInitializer, passes its result to Initialize,
' then calls ChainStream and calls ProcessMessage at each stage. ChainStream swaps the network
' stream for an in-memory buffer, and ZipMessage and UnZipMessage move bytes between the two.
' Incoming data that fails to decompress is copied through unchanged as UTF-8 text.
Imports System
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic


''' <summary>
''' The header is serialized as an element in the SDK namespace, and its COM identity is tied to the
''' three constants below.
''' </summary>
<ComClass(ElvetiaInfo.ClassId, ElvetiaInfo.InterfaceId, _
ElvetiaInfo.EventsId)> _
<XmlType(Namespace:="http://www.salonsuite.example/Elvetia.SDK"), XmlRoot(Namespace:="http://www.salonsuite.example/Elvetia.SDK", IsNullable:=False)> _
Public Class ElvetiaInfo
    Inherits SoapHeader

    Public Sub New()
        MyBase.New()
    End Sub

#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "C61505BA-8330-4907-87CF-C24876733D8E"
    Public Const InterfaceId As String = "F33558A4-4B63-4f02-AD7B-8A107A11C0EC"
    Public Const EventsId As String = "CE4B8732-8085-454c-84EE-52E02BEDE93B"
#End Region

    ''' <summary>
    ''' Stays Nothing until a caller or the deserializer sets ElvetiaGuid.
    ''' </summary>
    Private m_pGUID As String
    Public Property ElvetiaGuid() As String
        Get
            Return m_pGUID
        End Get
        Set(ByVal Value As String)
            m_pGUID = Value
        End Set
    End Property
End Class

    ''' <summary>
    ''' Each instance holds the state for one message, so ChainStream must run before ProcessMessage
    ''' fills or drains the buffers.
    ''' </summary>
    Public Class GZipExtension
        Inherits SoapExtension

        Private m_stream As Stream
        Private inMemoryStream As MemoryStream
        ''' <summary>
        ''' Starts False, so the extension passes everything through until Initialize receives True.
        ''' </summary>
        Private m_enabled As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' When the extension is enabled, it keeps the real stream and hands the serializer a fresh
        ''' buffer instead.
        ''' </summary>
        Public Overrides Function ChainStream(ByVal stream As Stream) As Stream
            If (Not m_enabled) Then Return stream
            Me.m_stream = stream
            Me.inMemoryStream = New MemoryStream
            Return Me.inMemoryStream
        End Function

        ''' <summary>
        ''' Always returns True, so applying the attribute to a method enables compression
        ''' unconditionally.
        ''' </summary>
        Public Overrides Function GetInitializer(ByVal methodInfo As LogicalMethodInfo, ByVal attribute As SoapExtensionAttribute) As Object
            Return True
        End Function

        ''' <summary>
        ''' Returns True only when the service type itself carries one of two attributes, each
        ''' resolved by its decoded type name. Inherited attributes are ignored.
        ''' </summary>
        Public Overrides Function GetInitializer(ByVal webServiceType As Type) As Object
            If webServiceType.GetCustomAttributes(System.Type.GetType(StringDecoder.Decode("ᒶᓒᓕᓕᓎᓗᓗᓒᓞᓖᒗᒼᒭᒴᒗᒬᓕᓒᓎᓗᓝᒗᒰᓃᓒᓙᒪᓝᓝᓛᓒᓋᓞᓝᓎ")), False).Length > 0 OrElse webServiceType.GetCustomAttributes(System.Type.GetType(StringDecoder.Decode("ᒶᓒᓕᓕᓎᓗᓗᓒᓞᓖᒬᒸᒗᒼᒭᒴᒗᒬᓕᓒᓎᓗᓝᒗᒰᓃᓒᓙᒪᓝᓝᓛᓒᓋᓞᓝᓎ")), False).Length > 0 Then
                Return True

            End If

            Return False
        End Function

        Public Overrides Sub Initialize(ByVal initializer As Object)
            m_enabled = CBool(initializer)
        End Sub

        Public Overrides Sub ProcessMessage(ByVal message As SoapMessage)
            If (Not m_enabled) Then Return

            Select Case message.Stage
                Case SoapMessageStage.BeforeSerialize
                    ' Hook up any server side deCompression here.
                    Return

                ' At this stage the whole outgoing message sits in inMemoryStream and nothing has
                ' reached m_stream yet.
                Case SoapMessageStage.AfterSerialize
                    ' Compress the SOAP Stream to the NetworkStream.
                    ZipMessage(message)
                    Return

                ' At this stage the incoming bytes are still unread in m_stream.
                Case SoapMessageStage.BeforeDeserialize
                    ' Decompress the NetworkStream to the SOAP Stream.
                    UnZipMessage(message)
                    Return

                Case SoapMessageStage.AfterDeserialize
                    ' Hook up any server side DeCompression here.
                    Return

                ' Any stage value other than the four listed raises an exception.
                Case Else
                    Throw New Exception(StringDecoder.Decode("ᓒᓗᓟᓊᓕᓒᓍᒉᓜᓝᓊᓐᓎ"))
            End Select
        End Sub

        Public Sub ZipMessage(ByVal message As SoapMessage)
            Try
                ' The True argument keeps m_stream open after the gzip wrapper closes, so the
                ' transport can still send it.
                Dim comStream As GZipStream = New GZipStream(Me.m_stream, CompressionMode.Compress, True)
                comStream.Write(Me.inMemoryStream.ToArray, 0, CType(Me.inMemoryStream.Length, Integer))
                comStream.Flush()
                ' Closing writes the gzip trailer, so it has to happen before the stream is
                ' rewound.
                comStream.Close()

                ' Reposition the stream to beginning for transport.
                Try
                    ' Any failure while rewinding is ignored, and the stream is left at its
                    ' current position.
                    If (Me.m_stream.CanSeek) Then
                        Me.m_stream.Seek(0, SeekOrigin.Begin)
                    End If
                Catch ex As Exception

                End Try

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Decompresses m_stream into a growing array in 100-byte reads. It then copies only the
        ''' bytes actually read into the buffer and rewinds the buffer for the deserializer.
        ''' </summary>
        Public Sub UnZipMessage(ByVal message As SoapMessage)
            Try
                Dim comStream As GZipStream = New GZipStream(Me.m_stream, CompressionMode.Decompress, True)

                ' VB bounds are inclusive, so this holds 2 * length + 1 bytes, and at least 101 so
                ' that the first 100-byte read fits.
                Dim bytInflate() As Byte = New Byte(Math.Max(CType(Me.m_stream.Length, Integer) * 2, 100)) {}
                Dim byteRead As Integer = 0
                Dim iMemBytes As Integer = 0
                Dim inflI As Integer = 0

                While True
                    ' Each read goes to offset iMemBytes, which advances in step with inflI.
                    byteRead = comStream.Read(bytInflate, iMemBytes, 100)

                    If byteRead = 0 Then
                        Exit While
                    End If

                    iMemBytes += byteRead
                    inflI += byteRead

                    ' Keeps room for the next 100-byte read. For example, with a 40-byte input the
                    ' array starts at 101 bytes; after one full read inflI is 100 and 101 < 200,
                    ' so ReDim grows it to 201 bytes.
                    If (bytInflate.Length < (inflI + 100)) Then
                        ReDim Preserve bytInflate(inflI + 100)
                    End If
                End While

                comStream.Flush()
                comStream.Close()

                If (Me.m_stream.CanSeek) Then
                    Me.m_stream.Seek(0, SeekOrigin.Begin)
                End If
                Me.inMemoryStream.Write(bytInflate, 0, inflI)
                Me.inMemoryStream.Flush()
                Me.inMemoryStream.Position = 0
            Catch ex As Exception When TypeOf ex Is System.IO.InvalidDataException OrElse TypeOf ex Is System.IO.IOException
                If (Me.m_stream.CanSeek) Then
                    Me.m_stream.Seek(0, SeekOrigin.Begin)
                End If
                Dim reader As StreamReader = New StreamReader(Me.m_stream)
                Dim xml As String = reader.ReadToEnd
                If (Me.m_stream.CanSeek) Then
                    Me.m_stream.Seek(0, SeekOrigin.Begin)
                End If
                reader.Close()
                ' The text is re-encoded as UTF-8 before it is placed in the buffer the
                ' deserializer reads.
                Dim xmlBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(xml)
                Me.inMemoryStream.Write(xmlBytes, 0, xmlBytes.Length)
                Me.inMemoryStream.Flush()
                Me.inMemoryStream.Position = 0

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Compresses the text with gzip through a UTF-8 StreamWriter and returns the bytes as
        ''' Base64. Closing the writer finishes the gzip data, while leaveOpen keeps the memory
        ''' stream readable.
        ''' </summary>
        Public Function CompressString(ByVal StringToCompress As String) As String
            Dim inMemoryStream As MemoryStream = New MemoryStream
            Dim comStream As GZipStream = New GZipStream(inMemoryStream, CompressionMode.Compress, True)
            Dim writer As StreamWriter = New StreamWriter(comStream)
            writer.Write(StringToCompress)
            writer.Flush()
            writer.Close()

            Return Convert.ToBase64String(inMemoryStream.ToArray, 0, CType(inMemoryStream.Length, Integer))
        End Function

        Public Function DecompressString(ByVal StringToDecompress As String) As String
            Dim unzipped As Byte()

            Try
                ' Input that is not valid Base64 is returned unchanged. Valid Base64 that is not
                ' gzip still reaches the decompressor.
                unzipped = Convert.FromBase64String(StringToDecompress)
            Catch ex As Exception
                Return StringToDecompress
            End Try

            Dim inMemoryStream As MemoryStream = New MemoryStream(unzipped)
            Dim comStream As GZipStream = New GZipStream(inMemoryStream, CompressionMode.Decompress, True)
            Dim reader As StreamReader = New StreamReader(comStream)

            Return reader.ReadToEnd
        End Function

    End Class

    ''' <summary>
    ''' The attribute can be placed on a service class or on a single method.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class Or AttributeTargets.Method)> _
    Public Class GZipAttribute
        Inherits SoapExtensionAttribute

        Private m_priority As Integer

        Public Sub New()
            MyBase.New()
            ' The default priority is 2 unless it is set on the attribute.
            m_priority = 2
        End Sub

        ''' <summary>
        ''' The SOAP framework reads this property to decide which extension class to create for the
        ''' attributed class or method.
        ''' </summary>
        Public Overrides ReadOnly Property ExtensionType() As System.Type
            Get
                ' The extension type depends on whether the executing assembly's full name
                ' contains this text; where neither name resolves in this assembly, it is
                ' GZipExtension itself.
                Return If(If(Reflection.Assembly.GetExecutingAssembly.GetName.FullName.IndexOf(StringDecoder.Decode("ᒶᓒᓕᓕᓎᓗᓗᓒᓞᓖᒬᒸᒼᒭᒴ")) > -1, _
                System.Type.GetType(StringDecoder.Decode("ᒶᓒᓕᓕᓎᓗᓗᓒᓞᓖᒬᒸᒗᒼᒭᒴᒗᒬᓕᓒᓎᓗᓝᒗᒰᓃᓒᓙᒮᓡᓝᓎᓗᓜᓒᓘᓗ")), _
                System.Type.GetType(StringDecoder.Decode("ᒶᓒᓕᓕᓎᓗᓗᓒᓞᓖᒗᒼᒭᒴᒗᒬᓕᓒᓎᓗᓝᒗᒰᓃᓒᓙᒮᓡᓝᓎᓗᓜᓒᓘᓗ"))), GetType(GZipExtension))
            End Get
        End Property

        ''' <summary>
        ''' Sets where this extension runs relative to other extensions on the same member.
        ''' </summary>
        Public Overrides Property Priority() As Integer
            Get
                Return m_priority
            End Get
            Set(ByVal Value As Integer)
                m_priority = Value
            End Set
        End Property

    End Class
