' Holds the id, reference number and approval code of a credit card authorization and converts
' them to and from XML text with XmlSerializer. GetXml and LoadFromXml form a round trip: the
' string one produces can be fed back to the other to restore the same three values on an existing
' instance.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices

''' <summary>
''' ComClass carries the class GUID, so the COM class identity stays consistent.
''' </summary>
<ComClass("EE29034A-F852-4183-885D-2CA36A76FFDA", "A962AB63-68A4-407c-AB17-2F7ED7CAE7E3", "6A07358D-741B-4b62-9515-D38ABADD4EEE")> _
    Public Class CreditCardAuthorization
    Protected authorizationIdValue As Integer
    Protected referenceNumberValue As String
    Protected approvalCodeValue As String

#Region " COM GUIDs "
    Public Const ClassId As String = "EE29034A-F852-4183-885D-2CA36A76FFDA"
    Public Const InterfaceId As String = "A962AB63-68A4-407c-AB17-2F7ED7CAE7E3"
    Public Const EventsId As String = "6A07358D-741B-4b62-9515-D38ABADD4EEE"
#End Region
    Public Property AuthorizationId() As Integer
        Get
            Return authorizationIdValue
        End Get
        Set(ByVal Value As Integer)
            authorizationIdValue = Value
        End Set
    End Property
    Public Property ReferenceNumber() As String
        Get
            Return referenceNumberValue
        End Get
        Set(ByVal Value As String)
            referenceNumberValue = Value
        End Set
    End Property
    Public Property ApprovalCode() As String
        Get
            Return approvalCodeValue
        End Get
        Set(ByVal Value As String)
            approvalCodeValue = Value
        End Set
    End Property

    Public Function GetXml() As String
        ' The serializer is built for the runtime type, so a derived instance also serializes its
        ' own public members. The resulting bytes are read back as UTF-8.
        Dim ser As XmlSerializer = New XmlSerializer(Me.GetType)
        Dim ms As New IO.MemoryStream
        ser.Serialize(ms, Me)
        Dim xml As String = System.Text.Encoding.UTF8.GetString(ms.ToArray)
        ms.Close()
        Return xml
    End Function
    Public Sub LoadFromXml(ByVal xml As String)
        Dim ser As XmlSerializer = New XmlSerializer(Me.GetType)
        Dim ms As IO.MemoryStream = New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(xml), True)
        ' Deserialization yields a new object. Its three values are then copied into this
        ' instance, so callers already holding a reference to it see the loaded data.
        Dim cca As CreditCardAuthorization = CType(ser.Deserialize(ms), CreditCardAuthorization)
        Me.approvalCodeValue = cca.ApprovalCode
        Me.authorizationIdValue = cca.AuthorizationId
        Me.referenceNumberValue = cca.ReferenceNumber
    End Sub
End Class
