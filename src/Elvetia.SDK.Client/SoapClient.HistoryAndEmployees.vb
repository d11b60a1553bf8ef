' Wraps client history, account charge and payment, employee and supplementary-data queries as
' SOAP calls on the SoapClient proxy, each returning the server's reply as a String. Each public
' method follows the same path. It rejects the call with ObjectNotInitializedException or
' MustLogonException when the class's _isInitialized or _isLoggedOn flag is False. Otherwise it
' hands its own name and arguments to the inherited Invoke, which serializes a wrapped literal
' request, attaches the ElvetiaInfoHeader and SessionInfoHeader members as SOAP headers, sends it
' and deserializes the reply. Because those flags are shared class state, initialization and logon
' must come before any call here, and none of these methods changes them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Imports Elvetia.SDK.Objects
Imports Elvetia.SDK.Objects.Exceptions

Partial Public Class SoapClient
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

#Region "Client History Web Service Methods"

    ''' <summary>
    ''' Each SoapHeader attribute names a member of this class whose current value is written into
    ''' the request envelope, so both members must be populated before the call. SoapDocumentMethod
    ''' fixes the SOAPAction and the request and response namespaces, which the server operation has
    ''' to match exactly. GZip and Encrypt also sit on every other method in this file.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     GZip(), Encrypt(), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientPointsHistory", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetClientPointsHistory(ByVal XmlIds As String, _
                                           ByVal StartDate As Date, _
                                           ByVal EndDate As Date) As String

        ' Initialization is tested before logon, so a client that is neither initialized nor
        ' logged on reports ObjectNotInitializedException; either exception is thrown before any
        ' request is built or sent.
        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' Invoke finds this method's SOAP metadata by the name string, so the string must equal
        ' the method name exactly. The array is serialized by position, so its order must follow
        ' the parameter list: XmlIds, then StartDate, then EndDate.
        Dim results() As Object = Me.Invoke("GetClientPointsHistory", New Object() {XmlIds, StartDate, EndDate})
        ' With one return value and no ByRef parameters, the reply holds a single element at index
        ' 0; if that value is Nothing, CType yields Nothing rather than throwing.
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Takes the same three arguments as GetClientPointsHistory under its own SOAPAction; the dates
    ''' are sent as given, with no client-side check that StartDate falls before EndDate.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"),
    Encrypt(), GZip(), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientPointsUsage", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetClientPointsUsage(ByVal XmlIds As String, _
                           ByVal StartDate As Date, _
                           ByVal EndDate As Date) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' Renaming the method without changing this string, or reordering the parameters without
        ' reordering the array, breaks the mapping Invoke depends on.
        Dim results() As Object = Me.Invoke("GetClientPointsUsage", New Object() {XmlIds, StartDate, EndDate})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' XmlIds is passed through untouched; the client neither parses nor validates it, so its
    ''' content has to be in whatever form the server accepts.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"),
    Encrypt(), GZip(), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientHistory", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetClientHistory(ByVal XmlIds As String, _
                                     ByVal StartDate As Date, _
                                     ByVal EndDate As Date) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' Same positional order as the two points calls: ids first, then the start and end of the
        ' range.
        Dim results() As Object = Me.Invoke("GetClientHistory", New Object() {XmlIds, StartDate, EndDate})
        Return CType(results(0), String)

    End Function

#End Region

#Region "Client Acct Charge Web Service Methods "

    ''' <summary>
    ''' Unlike the history calls, this request carries no id string, only the date range and the
    ''' IncludeVoided flag.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientAcctChargesByDate", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetClientAcctChargesByDate(ByVal StartDate As Date, _
                                               ByVal EndDate As Date, _
                                               ByVal IncludeVoided As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' For example, a call with IncludeVoided = True yields the array {StartDate, EndDate,
        ' True}. Because both dates share one type, passing them swapped compiles and is sent
        ' reversed.
        Dim results() As Object = Me.Invoke("GetClientAcctChargesByDate", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Counterpart of GetClientAcctChargesByDate that sends an id string in place of a date range;
    ''' the IncludeVoided flag keeps the same meaning on the wire.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientAcctChargesByClientId", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetClientAcctChargesByClientId(ByVal XmlIds As String, _
                                                   ByVal IncludeVoided As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' The two-element array must match the two declared parameters; Invoke maps elements to
        ' the wrapped request's child elements by position.
        Dim results() As Object = Me.Invoke("GetClientAcctChargesByClientId", New Object() {XmlIds, IncludeVoided})
        Return CType(results(0), String)

    End Function

#End Region

#Region "Client Acct Payment Web Service Methods "

    ''' <summary>
    ''' Mirrors GetClientAcctChargesByDate in shape and argument order, but targets the payments
    ''' operation through its own SOAPAction.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientAcctPaymentsByDate", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetClientAcctPaymentsByDate(ByVal StartDate As Date, _
                                                ByVal EndDate As Date, _
                                                ByVal IncludeVoided As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' The order StartDate, EndDate, IncludeVoided must stay aligned with the signature above.
        Dim results() As Object = Me.Invoke("GetClientAcctPaymentsByDate", New Object() {StartDate, EndDate, IncludeVoided})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Payment lookup by id string, shaped like GetClientAcctChargesByClientId.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetClientAcctPaymentsByClientId", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetClientAcctPaymentsByClientId(ByVal XmlIds As String, _
                                                    ByVal IncludeVoided As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' Only the method name string separates this request from the charges-by-id request, so
        ' the two must not be swapped.
        Dim results() As Object = Me.Invoke("GetClientAcctPaymentsByClientId", New Object() {XmlIds, IncludeVoided})
        Return CType(results(0), String)

    End Function

#End Region

#Region "Employee Scheduling Web Service Methods"

    ''' <summary>
    ''' Both filters are Booleans, so the compiler cannot catch a swapped pair at a call site;
    ''' IncludeDeleted is sent first and IncludeInactive second.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeListing", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeListing(ByVal IncludeDeleted As Boolean, _
                                       ByVal IncludeInactive As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' For example, GetEmployeeListing(True, False) produces the array {True, False}, which the
        ' request encodes as IncludeDeleted true and IncludeInactive false.
        Dim results() As Object = Me.Invoke("GetEmployeeListing", New Object() {IncludeDeleted, IncludeInactive})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Single-filter listing; the logon and initialization checks still apply even though no ids
    ''' are sent.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeClassListing", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeClassListing(ByVal IncludeDeleted As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' A one-element array is still required, because Invoke always takes its arguments as an
        ' array sized to the parameter list.
        Dim results() As Object = Me.Invoke("GetEmployeeClassListing", New Object() {IncludeDeleted})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Takes only an id string, so the request body holds one child element besides the wrapper.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeInfo", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeInfo(ByVal XmlIds As String) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' XmlIds goes out exactly as received; an empty string is sent as an empty string, not
        ' dropped.
        Dim results() As Object = Me.Invoke("GetEmployeeInfo", New Object() {XmlIds})
        Return CType(results(0), String)

    End Function
    ''' <summary>
    ''' Combines an id string with the same two Boolean filters, in the same order, as
    ''' GetEmployeeListing.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeByClass", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeByClass(ByVal XmlIds As String, _
                                       ByVal IncludeDeleted As Boolean, _
                                       ByVal IncludeInactive As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' Keep XmlIds first here; putting a Boolean first would not compile, but swapping the two
        ' Booleans would.
        Dim results() As Object = Me.Invoke("GetEmployeeByClass", New Object() {XmlIds, IncludeDeleted, IncludeInactive})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Single id string argument, handled like GetEmployeeInfo under a different SOAPAction.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeApptTimes", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeApptTimes(ByVal XmlIds As String) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetEmployeeApptTimes", New Object() {XmlIds})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Single id string argument; the returned String is whatever the server serialized, and this
    ''' client does not interpret it.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeSalaryCommInfo", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeSalaryCommInfo(ByVal XmlIds As String) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetEmployeeSalaryCommInfo", New Object() {XmlIds})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Follows the ids-then-date-range shape of the client history calls.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeSchedules", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeSchedules(ByVal XmlIds As String, _
                                         ByVal StartDate As Date, _
                                         ByVal EndDate As Date) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' Array order XmlIds, StartDate, EndDate must match the wrapped request element order the
        ' serializer derives from the signature.
        Dim results() As Object = Me.Invoke("GetEmployeeSchedules", New Object() {XmlIds, StartDate, EndDate})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Same signature and argument order as GetEmployeeSchedules, under the actual-times operation.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeActualTimes", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeActualTimes(ByVal XmlIds As String, _
                                         ByVal StartDate As Date, _
                                         ByVal EndDate As Date) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetEmployeeActualTimes", New Object() {XmlIds, StartDate, EndDate})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Same signature and argument order as GetEmployeeSchedules, under the actual-hours operation.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeActualHours", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeActualHours(ByVal XmlIds As String, _
                                           ByVal StartDate As Date, _
                                           ByVal EndDate As Date) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetEmployeeActualHours", New Object() {XmlIds, StartDate, EndDate})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Takes two id strings. Since both are String, swapping them at a call site compiles and sends
    ''' the employee and service lists in the wrong slots.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeSpecificServiceCommOverrides", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeSpecificServiceCommOverrides(ByVal XmlEmpIds As String, _
                                        ByVal XmlServIds As String) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        ' XmlEmpIds is first and XmlServIds second, matching the declared parameters.
        Dim results() As Object = Me.Invoke("GetEmployeeSpecificServiceCommOverrides", New Object() {XmlEmpIds, XmlServIds})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Product counterpart of GetEmployeeSpecificServiceCommOverrides, with the employee ids first
    ''' and the product ids second.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeSpecificProductCommOverrides", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeSpecificProductCommOverrides(ByVal XmlEmpIds As String, _
                                        ByVal XmlProdIds As String) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetEmployeeSpecificProductCommOverrides", New Object() {XmlEmpIds, XmlProdIds})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Shaped like GetEmployeeActualHours but aimed at the schedule-hours operation.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetEmployeeScheduleHours", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetEmployeeScheduleHours(ByVal XmlIds As String, _
                                           ByVal StartDate As Date, _
                                           ByVal EndDate As Date) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetEmployeeScheduleHours", New Object() {XmlIds, StartDate, EndDate})
        Return CType(results(0), String)

    End Function
#End Region

#Region "Supp Data Web Service Methods "

    ''' <summary>
    ''' Single IncludeDeleted filter, like GetEmployeeClassListing.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetFormulaTypes", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetFormulaTypes(ByVal IncludeDeleted As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetFormulaTypes", New Object() {IncludeDeleted})
        Return CType(results(0), String)

    End Function

    ''' <summary>
    ''' Same one-Boolean shape as GetFormulaTypes.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("ElvetiaInfoHeader"), _
     System.Web.Services.Protocols.SoapHeaderAttribute("SessionInfoHeader"), _
     System.Web.Services.Protocols.SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetDistributorListing", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), GZip(), Encrypt()> _
    Public Function GetDistributorListing(ByVal IncludeDeleted As Boolean) As String

        If Me._isInitialized = False Then Throw New ObjectNotInitializedException
        If Me._isLoggedOn = False Then Throw New MustLogonException

        Dim results() As Object = Me.Invoke("GetDistributorListing", New Object() {IncludeDeleted})
        ' Because the name string drives Invoke's lookup, copying this block to add an operation
        ' means updating the method name, the SOAPAction and this string together.
        Return CType(results(0), String)

    End Function

#End Region

End Class
