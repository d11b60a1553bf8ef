' Exposes sales, service, appointment-type and appointment queries of a remote SOAP service as
' typed methods on the partial SoapClient proxy. Each method follows the same path. It checks the
' shared _isInitialized and _isLoggedOn flags, packs its arguments into an Object array in
' declaration order, and hands them to the inherited SoapHttpClientProtocol.Invoke. It then
' converts the first returned element to its declared return type. No method here changes either
' flag, so callers must initialize the client and log on before calling any of them. Every method
' sends the same two SOAP headers, read from the class members named in its header attributes at
' the moment of the call.
Option Strict On
Imports System.Web.Services
Imports System.ComponentModel
Imports Elvetia.SDK.Objects
Imports Elvetia.SDK.Objects.Exceptions
Imports System.Runtime.InteropServices


Partial Public Class SoapClient
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' Uses the document-literal wrapped binding. The request body is one element named after the
    ''' operation in the request namespace, with one child element per parameter, named after the VB
    ''' parameter. Renaming XmlIds, StartDate, EndDate or IncludeVoided therefore changes the
    ''' message the server receives. The action string is sent as the SOAPAction and must match the
    ''' server's operation.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetProductSalesByEmployee", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetProductSalesByEmployee(ByVal XmlIds As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        ' Initialization is tested before logon, so a client that is neither initialized nor
        ' logged on reports ObjectNotInitializedException rather than MustLogonException. Both
        ' checks run before any request is built or sent.
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        ' Only the local flag is read here; no call to the server is made to confirm the session.
        If _isLoggedOn = False Then Throw New MustLogonException
        ' Invoke finds the operation by this string among the methods of the proxy class, so the
        ' string must equal the enclosing method's name. The array elements are bound to
        ' parameters by position, so their order must follow the signature. A SOAP fault returned
        ' by the server is raised by Invoke as an exception, not returned in results.
        Dim results() As Object = Me.Invoke("GetProductSalesByEmployee", New Object() {XmlIds, StartDate, EndDate, IncludeVoided})
        ' results(0) holds the operation's return value. Option Strict On forces the explicit
        ' conversion from Object, and a Nothing reply stays Nothing as a String.
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Unlike the other total-sales queries in this class, this one sends no voided flag, so its
    ''' argument array has two elements, the start and end dates.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetProductTotalSales", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetProductTotalSales(ByVal StartDate As Date, ByVal EndDate As Date) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' Both Date values are serialized as xs:dateTime elements, in the order StartDate then
        ' EndDate.
        Dim results() As Object = Me.Invoke("GetProductTotalSales", New Object() {StartDate, EndDate})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Has the same request shape as the by-employee total: date range first, then the voided flag.
    ''' Only the operation name and action string differ, so copying this method for a new operation
    ''' means changing all three names together.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetProductTotalSalesByClass", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetProductTotalSalesByClass(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' IncludeVoided is the third element; moving it changes nothing at compile time because
        ' the array is typed Object.
        Dim results() As Object = Me.Invoke("GetProductTotalSalesByClass", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Takes no XmlIds argument, unlike GetProductSalesByEmployee. Whatever per-employee breakdown
    ''' is returned is decided entirely by the server for the given range and voided flag.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetProductTotalSalesByEmployee", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetProductTotalSalesByEmployee(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetProductTotalSalesByEmployee", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Sends a single Boolean. The request is still wrapped in an operation element, so the
    ''' one-element array below is required even though there is only one value.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceClassListing", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceClassListing(ByVal IncludeDeleted As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' An empty array here would not match the one declared parameter, so the single element
        ' must stay.
        Dim results() As Object = Me.Invoke("GetServiceClassListing", New Object() {IncludeDeleted})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Mirrors GetServiceClassListing with a different operation name; the argument list and return
    ''' handling are identical.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceSubClassListing", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceSubClassListing(ByVal IncludeDeleted As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceSubClassListing", New Object() {IncludeDeleted})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Takes two Boolean filters in the order IncludeDeleted, IncludeDiscontinued. Both have the
    ''' same type, so swapping them in the argument array would compile and silently invert which
    ''' filter the server applies.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceListing", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceListing(ByVal IncludeDeleted As Boolean, ByVal IncludeDiscontinued As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' Element order must stay IncludeDeleted, IncludeDiscontinued to match the signature and
        ' the wrapped element order.
        Dim results() As Object = Me.Invoke("GetServiceListing", New Object() {IncludeDeleted, IncludeDiscontinued})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' XmlIds is forwarded exactly as given. No parsing, trimming or validation happens on the
    ''' client, so a malformed value is only detected, if at all, by the server.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceListingByClass", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceListingByClass(ByVal XmlIds As String, ByVal IncludeDeleted As Boolean, ByVal IncludeDiscontinued As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' Three elements: the id string, then the two Boolean filters in signature order.
        Dim results() As Object = Me.Invoke("GetServiceListingByClass", New Object() {XmlIds, IncludeDeleted, IncludeDiscontinued})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Has the same signature as GetServiceListingByClass; only the operation name and action
    ''' string select the sub-class variant on the server.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceListingBySubClass", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceListingBySubClass(ByVal XmlIds As String, ByVal IncludeDeleted As Boolean, ByVal IncludeDiscontinued As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceListingBySubClass", New Object() {XmlIds, IncludeDeleted, IncludeDiscontinued})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Code is passed through unchanged, with no case folding or trimming on the client, so any
    ''' matching rules are the server's.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceListingByCode", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceListingByCode(ByVal Code As String, ByVal IncludeDeleted As Boolean, ByVal IncludeDiscontinued As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' Code comes first, then the two filters; the two Booleans keep the same relative order as
        ' in GetServiceListing.
        Dim results() As Object = Me.Invoke("GetServiceListingByCode", New Object() {Code, IncludeDeleted, IncludeDiscontinued})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Takes only the id string, with no deleted or discontinued filters, unlike
    ''' GetServiceInfoByCode, which sends both.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceInfo", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceInfo(ByVal XmlIds As String) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceInfo", New Object() {XmlIds})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Has the same argument list as GetServiceListingByCode but targets a different operation, so
    ''' the two must keep distinct action strings and method names for Invoke to tell them apart.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceInfoByCode", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceInfoByCode(ByVal Code As String, ByVal IncludeDeleted As Boolean, ByVal IncludeDiscontinued As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceInfoByCode", New Object() {Code, IncludeDeleted, IncludeDiscontinued})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' This is the only method in this class that returns a number instead of a String. Its three
    ''' Integer ids have the same type, so their order in the argument array is the only thing
    ''' binding each value to the right parameter.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServicePrice", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServicePrice(ByVal ClientId As Integer, ByVal EmpId As Integer, ByVal ServiceId As Integer, ByVal IncludeTax As Boolean) As Decimal
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' The order must be ClientId, EmpId, ServiceId, IncludeTax. Swapping two ids would still
        ' compile and send a valid-looking request.
        Dim results() As Object = Me.Invoke("GetServicePrice", New Object() {ClientId, EmpId, ServiceId, IncludeTax})
        ' The conversion goes through the VB runtime from Object to Decimal, so a boxed Decimal
        ' result passes through with its value unchanged.
        Return CType(results(0), Decimal)
    End Function

    ''' <summary>
    ''' Has the same three-argument shape as the total-sales queries: start date, end date, then the
    ''' voided flag.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceSales", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceSales(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceSales", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Puts the id string before the date range, the same layout as GetProductSalesByEmployee. Keep
    ''' the array order in step with that signature.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceSalesByEmployee", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceSalesByEmployee(ByVal XmlIds As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' XmlIds first, then StartDate, EndDate and IncludeVoided, matching the declared parameter
        ' order.
        Dim results() As Object = Me.Invoke("GetServiceSalesByEmployee", New Object() {XmlIds, StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Sends the voided flag, whereas GetProductTotalSales sends only the dates. The two
    ''' total-sales families do not share one argument list.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceTotalSales", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceTotalSales(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceTotalSales", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Mirrors GetProductTotalSalesByClass for services; only the operation name differs.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceTotalSalesByClass", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceTotalSalesByClass(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceTotalSalesByClass", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Mirrors GetProductTotalSalesByEmployee for services; there is no employee id argument, only
    ''' the range and the voided flag.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetServiceTotalSalesByEmployee", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetServiceTotalSalesByEmployee(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetServiceTotalSalesByEmployee", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Sends a single Boolean inside a one-element array, like the service class listings.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetApptTypeListing", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetApptTypeListing(ByVal IncludeDeleted As Boolean) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetApptTypeListing", New Object() {IncludeDeleted})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Sends only the id string and applies no deleted filter, unlike GetApptTypeListing.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetApptTypeInfo", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetApptTypeInfo(ByVal XmlIds As String) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        Dim results() As Object = Me.Invoke("GetApptTypeInfo", New Object() {XmlIds})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Takes the date range alone, with no voided or deleted flag, so the request carries exactly
    ''' two elements. It is guarded by the same initialization and logon checks as every other
    ''' method in this class.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.calvivik-software.com/Elvetia.SDK/GetAllAppointmentsByDate", RequestNamespace:="http://www.calvivik-software.com/Elvetia.SDK", ResponseNamespace:="http://www.calvivik-software.com/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
     System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), GZip(), Encrypt()> _
    Public Function GetAllAppointmentsByDate(ByVal StartDate As Date, ByVal EndDate As Date) As String
        If _isInitialized = False Then Throw New ObjectNotInitializedException()
        If _isLoggedOn = False Then Throw New MustLogonException
        ' The order must be StartDate then EndDate. Because both are Date, reversing them would
        ' compile and send the range backwards.
        Dim results() As Object = Me.Invoke("GetAllAppointmentsByDate", New Object() {StartDate, EndDate})
        Return CType(results(0), String)
    End Function

End Class
