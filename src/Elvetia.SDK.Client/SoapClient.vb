' Wraps a SOAP web service as a COM-visible client. Each service method checks local state, sends
' one named operation through the inherited Invoke, and casts the first returned value to its
' result type. Init must run first: it stores the endpoint URL and builds the ElvetiaInfo header
' that goes with every request. Logon then takes SessionInfoHeader from the server's response
' header and sets the logged-on flag, which every query method requires before it invokes. LogOff
' clears both the flag and the session header when the server reports success. Most queries return
' a string, while GetClient, GetClientDiscount and GetClientFormula return typed objects.
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Xml.Serialization
Imports Elvetia.SDK.Objects

<ComClass(SoapClient.ClassId, SoapClient.InterfaceId, SoapClient.EventsId), _
 DesignerCategory("code"), _
 WebServiceBinding(Name:="ElvetiaSDKSoap", [Namespace]:="http://www.vendor.example/Elvetia.SDK"), _
 DebuggerStepThrough()> _
Partial Public Class SoapClient
    Inherits SoapHttpClientProtocol

    ''' <summary>
    ''' ComClass receives these three constants as the class, interface and events identifiers.
    ''' Changing any of them gives COM callers a different registered identity.
    ''' </summary>
    Public Const ClassId As String = "247E31BA-B084-440f-8A51-BD7F53F21671"
    Public Const InterfaceId As String = "785A2314-F222-485c-A6DE-3893B34F43B7"
    Public Const EventsId As String = "3830C804-E242-4bb1-A341-B0A292EC9035"

    ''' <summary>
    ''' Backs ElvetiaInfoHeader. Every service method names that property in a SoapHeader attribute
    ''' with the default direction, so whatever it holds at call time is sent with the request.
    ''' </summary>
    Private _elvetiaInfo As ElvetiaInfo
    ''' <summary>
    ''' The protocol finds this property by the name given in each SoapHeader attribute. Renaming it
    ''' means updating every one of those attribute strings, or the header silently stops being
    ''' sent.
    ''' </summary>
    Public Property ElvetiaInfoHeader() As ElvetiaInfo
        Get
            Return Me._elvetiaInfo
        End Get
        Set(ByVal Value As ElvetiaInfo)
            Me._elvetiaInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Logon marks this header Out, so the server's response header fills it. Every other service
    ''' method sends it In, so later calls carry the session the server issued at logon.
    ''' </summary>
    Private _sessionInfo As SessionInfo
    Public Property SessionInfoHeader() As SessionInfo
        Get
            Return Me._sessionInfo
        End Get
        Set(ByVal Value As SessionInfo)
            Me._sessionInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Only Init sets this flag, and nothing clears it. Once initialised, the object stays
    ''' initialised even after LogOff.
    ''' </summary>
    Private _isInitialized As Boolean = False
    ''' <summary>
    ''' Holds the outcome of the last Logon, and query methods throw MustLogonException while it is
    ''' False. It is reset by a failed or refused Logon and by a successful LogOff.
    ''' </summary>
    Private _isLoggedOn As Boolean = False

    ''' <summary>
    ''' Reads and writes go straight to the inherited Timeout, so the value means the same as on any
    ''' SoapHttpClientProtocol: milliseconds per request, applied to each Invoke below.
    ''' </summary>
    Public Shadows Property Timeout() As Integer
        Get
            Return MyBase.Timeout
        End Get
        Set(ByVal Value As Integer)
            MyBase.Timeout = Value
        End Set
    End Property


    ''' <summary>
    ''' The key is checked before any state changes, so a rejected GUID leaves Url, the header and
    ''' the initialised flag as they were. Calling Init again replaces the URL and the header but
    ''' leaves _isLoggedOn and SessionInfoHeader untouched.
    ''' </summary>
    Public Sub Init(ByVal SDKUrl As String, ByVal ElvetiaGuid As String)
        If Not Me.IsValidKey(ElvetiaGuid) Then
            Throw New System.ApplicationException("Invalid elvetia GUID")
        End If

        ' Url is the inherited endpoint address that every Invoke posts to.
        Me.Url = SDKUrl

        ' A new ElvetiaInfo object replaces any earlier one instead of being updated in place.
        Me.ElvetiaInfoHeader = New ElvetiaInfo()
        Me.ElvetiaInfoHeader.ElvetiaGuid = ElvetiaGuid
        ' The flag is set last, so it only becomes True once both the URL and the header are in
        ' place.
        _isInitialized = True
    End Sub

    ''' <summary>
    ''' SessionInfoHeader has direction Out here, so the current session is not sent and the
    ''' server's returned header replaces the property. ElvetiaInfoHeader goes out as on every call.
    ''' </summary>
    <GZip(), SoapHeader("SessionInfoHeader", Direction:=SoapHeaderDirection.Out), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/Logon", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function Logon(ByVal User As String, ByVal Password As String) As Boolean
        ' A Boolean starts as False. That is the value returned when Invoke throws one of the
        ' tolerated errors below.
        Dim lvarResult As Boolean

        'If they haven't called Init() throw exception
        If Not _isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If

        Dim results() As Object
        Try
            ' Invoke serialises User and Password as the wrapped Logon request and returns the
            ' response parts. Index 0 is the operation's return value.
            results = Me.Invoke("Logon", New Object() {User, Password})
            lvarResult = CType(results(0), Boolean)
        Catch ex As System.Exception
            ' The flag is cleared before deciding whether to rethrow, so even an exception that
            ' reaches the caller leaves the client logged off.
            _isLoggedOn = False

            ' A failure whose message contains "Invalid elvetia GUID" returns False like a
            ' refused logon; any other exception goes to the caller.
            If ex.Message.IndexOf("Invalid elvetia GUID") = -1 Then Throw

            ' lvarResult is still False here, because either Invoke threw before the assignment or
            ' the cast after it failed.
            Return lvarResult
        End Try

        ' A refused logon also clears the flag. A failed retry after an earlier success therefore
        ' locks the query methods until the next successful Logon.
        If lvarResult = True Then
            _isLoggedOn = True
        Else
            _isLoggedOn = False
        End If

        Return lvarResult
    End Function

    ''' <summary>
    ''' Unlike Logon, this operation sends SessionInfoHeader, so the server receives the session it
    ''' is asked to end.
    ''' </summary>
    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/LogOff", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function LogOff() As Boolean
        Dim lvarResult As Boolean

        ' Only initialisation is checked here. LogOff can be sent without a prior successful
        ' Logon.
        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If

        ' The empty argument array matches the parameterless operation; results(0) is still the
        ' return value.
        Dim results() As Object = Me.Invoke("LogOff", New Object(-1) {})
        lvarResult = CType(results(0), Boolean)

        ' If the server replies False, or Invoke throws, the flag and session header keep their
        ' values and the client still counts as logged on.
        If lvarResult = True Then
            _isLoggedOn = False
            ' With the header cleared, no later request carries the ended session until a Logon
            ' response sets a new one.
            Me.SessionInfoHeader = Nothing
        End If

        Return lvarResult
    End Function

    <Encrypt(), GZip(), SoapHeader("SessionInfoHeader"), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientListing", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientListing(ByVal SearchString As String, ByVal IncludeDeleted As Boolean, ByVal IncludeInactive As Boolean) As String
        Dim lvarResult As String

        ' Both guards run before any network traffic. The initialisation check comes first, so an
        ' object that never ran Init reports ObjectNotInitializedException rather than
        ' MustLogonException. Every query below opens with the same pair of guards.
        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' The three values travel in this order as the wrapped request elements. The listing comes
        ' back as one string, and a missing value casts to Nothing.
        Dim results() As Object = Me.Invoke("GetClientListing", New Object() {SearchString, IncludeDeleted, IncludeInactive})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClient", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClient(ByVal ClientId As Integer) As Elvetia.SDK.Objects.Client
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' ClientId is sent unchanged; no range check happens on this side.
        results = Me.Invoke("GetClient", New Object() {ClientId})
        ' The protocol has already deserialised the response part into a Client object. CType only
        ' narrows the static type and yields Nothing when the part is Nothing.
        Return CType(results(0), Elvetia.SDK.Objects.Client)
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientOtherInfo", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientOtherInfo(ByVal XmlIds As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' XmlIds is forwarded as one string, and its content is neither parsed nor validated here.
        ' The same holds for every XmlIds method below.
        results = Me.Invoke("GetClientOtherInfo", New Object() {XmlIds})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientInfo", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientInfo(ByVal XmlIds As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetClientInfo", New Object() {XmlIds})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientInfoByEmail", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientInfoByEmail(ByVal email As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' The address goes to the server unchanged, even when it is empty or Nothing. A rejection
        ' comes back from the server as a SoapException thrown by Invoke.
        results = Me.Invoke("GetClientInfoByEmail", New Object() {email})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientInfoByPhone", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientInfoByPhone(ByVal Area As String, ByVal Phone As String, ByVal Type As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' Area, Phone and Type are sent as three elements in this order. Because all three are
        ' strings, swapping arguments at a call site still compiles but queries the wrong values.
        results = Me.Invoke("GetClientInfoByPhone", New Object() {Area, Phone, Type})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    ''' <summary>
    ''' The attributes are listed in a different order from the neighbouring methods, but they name
    ''' the same two headers and follow the same SOAP action pattern.
    ''' </summary>
    <GZip(), SoapHeader("SessionInfoHeader"), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientDiscount", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), Encrypt(), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientDiscount(ByVal clientId As Integer) As Elvetia.SDK.Objects.ClientDiscount
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetClientDiscount", New Object() {clientId})
        ' One ClientDiscount object comes back for the given id, whereas GetClientDiscounts
        ' returns a string for a set of ids.
        Return CType(results(0), Elvetia.SDK.Objects.ClientDiscount)
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientDiscounts", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), Encrypt(), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientDiscounts(ByVal XmlIds As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetClientDiscounts", New Object() {XmlIds})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientDotNetInfo", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientDotNetInfo(ByVal XmlIds As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetClientDotNetInfo", New Object() {XmlIds})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientFormula", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientFormula(ByVal FormulaId As Integer) As Elvetia.SDK.Objects.ClientFormula
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetClientFormula", New Object() {FormulaId})
        ' As with GetClient, the deserialised part is cast to ClientFormula and is Nothing when
        ' the server returns no value.
        Return CType(results(0), Elvetia.SDK.Objects.ClientFormula)
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientFormulas", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetClientFormulas(ByVal XmlIds As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetClientFormulas", New Object() {XmlIds})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <SoapHeader("SessionInfoHeader"), GZip(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetMembershipListing", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), Encrypt(), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetMembershipListing(ByVal IncludeDeleted As Boolean, ByVal IncludeOnSaleOnly As Boolean) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' The two flags are sent in declaration order, which must match the order of the wrapped
        ' request elements.
        results = Me.Invoke("GetMembershipListing", New Object() {IncludeDeleted, IncludeOnSaleOnly})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetMembershipInfo", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetMembershipInfo(ByVal XmlIds As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetMembershipInfo", New Object() {XmlIds})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetMembershipSalesByDate", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetMembershipSalesByDate(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' The dates are passed unchanged. Nothing here checks that StartDate comes before EndDate,
        ' so the server decides how the range is read.
        results = Me.Invoke("GetMembershipSalesByDate", New Object() {StartDate, EndDate, IncludeVoided})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetMembershipRefunds", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetMembershipRefunds(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' Same request shape as GetMembershipSalesByDate: two dates and a flag, in that order.
        results = Me.Invoke("GetMembershipRefunds", New Object() {StartDate, EndDate, IncludeVoided})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapHeader("SessionInfoHeader"), Encrypt(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetDiscountsByMember", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader")> _
    Public Function GetDiscountsByMember(ByVal Member As String) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' Member is a string key, unlike the integer ids taken by GetClient and GetClientDiscount.
        results = Me.Invoke("GetDiscountsByMember", New Object() {Member})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    ''' <summary>
    ''' ElvetiaInfoHeader is listed first here, but headers are attached by member name, so both are
    ''' sent just as in the other queries.
    ''' </summary>
    <SoapHeader("ElvetiaInfoHeader"), GZip(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientsByDateCreated", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), Encrypt(), SoapHeader("SessionInfoHeader")> _
    Public Function GetClientsByDateCreated(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeDeleted As Boolean) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' IncludeDeleted is the third wrapped element. The two visit-date queries that follow use
        ' the same request shape.
        results = Me.Invoke("GetClientsByDateCreated", New Object() {StartDate, EndDate, IncludeDeleted})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <GZip(), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientsByFirstVisit", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader"), Encrypt()> _
    Public Function GetClientsByFirstVisit(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeDeleted As Boolean) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        results = Me.Invoke("GetClientsByFirstVisit", New Object() {StartDate, EndDate, IncludeDeleted})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function

    <SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientsByLastVisit", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), SoapHeader("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetClientsByLastVisit(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeDeleted As Boolean) As String
        Dim lvarResult As String
        Dim results() As Object

        If Not Me._isInitialized Then
            Throw New Elvetia.SDK.Objects.Exceptions.ObjectNotInitializedException
        End If
        If Not _isLoggedOn Then Throw New Elvetia.SDK.Objects.Exceptions.MustLogonException

        ' Like the other date-range queries, this one returns the server's string unchanged and
        ' does no parsing on the client.
        results = Me.Invoke("GetClientsByLastVisit", New Object() {StartDate, EndDate, IncludeDeleted})
        lvarResult = CType(results(0), String)

        Return lvarResult
    End Function
End Class
