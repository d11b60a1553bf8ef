Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

''' <summary>
''' SOAP header and COM class at once, so it can be set from COM clients and is serialized into
''' the SOAP header under the namespace given here.
''' </summary>
<ComClass(SessionInfo.ClassId, SessionInfo.InterfaceId, SessionInfo.EventsId), _
XmlType(Namespace:="http://www.salonsuite.example/Elvetia.SDK"), XmlRoot(Namespace:="http://www.salonsuite.example/Elvetia.SDK", IsNullable:=False)> _
Public Class SessionInfo : Inherits SoapHeader

    Public Sub New()
        MyBase.New()
    End Sub

#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "D4A54A5C-61AF-4a1d-8504-C4FEF9E2C2A9"
    Public Const InterfaceId As String = "15261E6D-4B32-4042-BBB7-BDB65509365A"
    Public Const EventsId As String = "5A5D0B46-5C7B-469e-8331-72A31E2A81DE"
#End Region

    Private m_sessid As String

    ''' <summary>
    ''' No check is made on the value; Nothing is stored as is.
    ''' </summary>
    Public Property SessionId() As String
        Get
            Return m_sessid
        End Get
        Set(ByVal Value As String)
            m_sessid = Value
        End Set
    End Property
End Class
