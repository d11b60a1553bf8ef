' Exposes remote service operations as typed methods on the SOAP client. The operations cover
' appointments, gift certificates, work activities, user-defined question answers, purchase orders
' and transaction data. Every method follows one pattern: it checks the client's initialization
' and logon flags, then hands its arguments to the inherited Invoke, which sends them as a
' document-literal wrapped request and returns the decoded reply. Both flags are state shared
' across the partial class, so initialization and logon must succeed before any call here. Most
' methods return the reply as an unparsed string; only GetAppointment returns a deserialized
' Appointment object.
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols
Imports Elvetia.SDK.Objects
Imports Elvetia.SDK.Objects.Exceptions

Partial Public Class SoapClient
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

#Region "Declarations"
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' The SoapHeader attributes name the SessionInfoHeader and ElvetiaInfoHeader members of this
    ''' class. The SOAP protocol reads those members when it builds the request and sends their
    ''' values as headers, so they must be populated before the call. Every method in this file
    ''' carries the same GZip, Encrypt and header attributes.
    ''' </summary>
    <GZip()> <Encrypt()> <SoapHeader("SessionInfoHeader")> <SoapHeader("ElvetiaInfoHeader")> <SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetAppointmentsByDate", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetAppointmentsByDate(ByVal XmlIds As String, ByVal StartDate As Date, ByVal EndDate As Date) As String
        ' Initialization is tested before logon, so a client that is neither initialized nor
        ' logged on raises ObjectNotInitializedException. Both checks throw before any request is
        ' built or sent.
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' Invoke finds this method's SOAP metadata by the name string, so the string must match
        ' the method name exactly. The array must list arguments in declared parameter order; the
        ' id string and date pair go out unchanged.
        Dim results() As Object = Me.Invoke("GetAppointmentsByDate", New Object() {XmlIds, StartDate, EndDate})
        ' There are no ByRef parameters, so the result array carries only the operation's return
        ' value at index 0.
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' The header set is the same as in the other methods. The Appointment return type is what
    ''' tells the XML serializer to build an object from the response body instead of handing back
    ''' text.
    ''' </summary>
    <GZip()> <Encrypt()> <SoapHeader("SessionInfoHeader")> <SoapHeader("ElvetiaInfoHeader")> <SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetAppointment", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetAppointment(ByVal AppointmentId As Integer) As Objects.Appointment
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' The integer id is boxed into the argument array and serialized as the single child of
        ' the wrapped request element.
        Dim results() As Object = Me.Invoke("GetAppointment", New Object() {AppointmentId})
        ' If the deserialized value is Nothing, CType returns Nothing rather than throwing, so
        ' callers must handle a null Appointment.
        Return CType(results(0), Objects.Appointment)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetGiftCertificateTypeListing", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetGiftCertificateTypeListing(ByVal IncludeDeleted As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' IncludeDeleted changes only the request body; the headers and operation name are the
        ' same whichever value is passed.
        Dim results() As Object = Me.Invoke("GetGiftCertificateTypeListing", New Object() {IncludeDeleted})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetGiftCertificateTypeInfo", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetGiftCertificateTypeInfo(ByVal XmlIds As String) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' XmlIds goes out as a plain string parameter. This client neither builds nor validates
        ' its XML, so a malformed id list reaches the service as is.
        Dim results() As Object = Me.Invoke("GetGiftCertificateTypeInfo", New Object() {XmlIds})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetGiftCertificateSales", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetGiftCertificateSales(ByVal StartDate As Date, ByVal EndDate As Date, ByVal includeVoided As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' The three values map by position to StartDate, EndDate and includeVoided in the wrapped
        ' request. Both dates are typed Date, so swapping them in this array would compile and
        ' silently send a reversed range.
        Dim results() As Object = Me.Invoke("GetGiftCertificateSales", New Object() {StartDate, EndDate, includeVoided})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetGiftCertificateRefunds", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetGiftCertificateRefunds(ByVal StartDate As Date, ByVal EndDate As Date, ByVal includeVoided As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' The argument shape matches GetGiftCertificateSales; only the operation name differs, and
        ' that name alone selects the remote operation and its action.
        Dim results() As Object = Me.Invoke("GetGiftCertificateRefunds", New Object() {StartDate, EndDate, includeVoided})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetGiftCertificatesWithBalance", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetGiftCertificatesWithBalance(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeExpired As Boolean, ByVal IncludeVoided As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' The two Booleans sit next to each other. Their order here must match the parameter list,
        ' or IncludeExpired and IncludeVoided would trade meanings with no compile error.
        Dim results() As Object = Me.Invoke("GetGiftCertificatesWithBalance", New Object() {StartDate, EndDate, IncludeExpired, IncludeVoided})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetGiftCertificatesByExpirationDate", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetGiftCertificatesByExpirationDate(ByVal StartDate As Date, ByVal EndDate As Date, ByVal ExpireFrom As Date, ByVal ExpireTo As Date, ByVal IncludeBalanceOnly As Boolean, ByVal IncludeVoided As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' There are six positional values: two Date pairs followed by two Boolean flags. Each
        ' value must keep its slot, because Invoke pairs array entries with parameters by index,
        ' not by name or type.
        Dim results() As Object = Me.Invoke("GetGiftCertificatesByExpirationDate", New Object() {StartDate, EndDate, ExpireFrom, ExpireTo, IncludeBalanceOnly, IncludeVoided})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetGCInfoByGCNumber", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetGCInfoByGCNumber(ByVal gcNumber As String, ByVal includeVoided As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' gcNumber is sent as text rather than as a number, so leading zeros or letters in the
        ' value reach the service intact.
        Dim results() As Object = Me.Invoke("GetGCInfoByGCNumber", New Object() {gcNumber, includeVoided})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetWorkActivitiesListing", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetWorkActivitiesListing(ByVal IncludeDeleted As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' This has the same single-flag shape as the other listing calls. The flag is the only
        ' thing distinguishing a request that includes deleted entries from one that does not.
        Dim results() As Object = Me.Invoke("GetWorkActivitiesListing", New Object() {IncludeDeleted})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetWorkActivitiesInfo", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetWorkActivitiesInfo(ByVal XmlIds As String) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' The id list is forwarded verbatim, exactly as GetGiftCertificateTypeInfo does with its
        ' own XmlIds.
        Dim results() As Object = Me.Invoke("GetWorkActivitiesInfo", New Object() {XmlIds})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetUDFQuestions", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetUDFQuestions(ByVal includeDeleted As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' includeDeleted is the whole request payload; the session headers carry the rest of the
        ' context.
        Dim results() As Object = Me.Invoke("GetUDFQuestions", New Object() {includeDeleted})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetUDFAnswersByClientIdAndQuestionId", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetUDFAnswersByClientIdAndQuestionId(ByVal xmlClientIds As String, ByVal xmlQuestionIds As String) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' The client id list comes first and the question id list second. Both are String, so
        ' reversing them still compiles but sends each list under the other's element.
        Dim results() As Object = Me.Invoke("GetUDFAnswersByClientIdAndQuestionId", New Object() {xmlClientIds, xmlQuestionIds})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetUDFAnswersByQuestionId", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetUDFAnswersByQuestionId(ByVal xmlQuestionIds As String) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' A single XML id string is passed through untouched. Any parsing of the returned answers
        ' is left to the caller.
        Dim results() As Object = Me.Invoke("GetUDFAnswersByQuestionId", New Object() {xmlQuestionIds})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetUDFAnswersSearchByQuestionId", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetUDFAnswersSearchByQuestionId(ByVal answers As String, ByVal xmlQuestionIds As String) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' answers precedes xmlQuestionIds to match the parameter list. Both are strings, so the
        ' positional order is the only thing keeping them apart on the wire.
        Dim results() As Object = Me.Invoke("GetUDFAnswersSearchByQuestionId", New Object() {answers, xmlQuestionIds})
        Return CType(results(0), String)
    End Function
#End Region
#Region "Purchase Order"
    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetPOListing", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPOListing(ByVal includeDeleted As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' Like the other listing calls, a single Boolean forms the whole request; the result is
        ' returned as one string.
        Dim results() As Object = Me.Invoke("GetPOListing", New Object() {includeDeleted})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetPOListingByPoNumber", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPOListingByPoNumber(ByVal poNumber As String, ByVal includeDeleted As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' poNumber travels as text, paired with the deleted flag in that order.
        Dim results() As Object = Me.Invoke("GetPOListingByPoNumber", New Object() {poNumber, includeDeleted})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetPOListingByDate", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPOListingByDate(ByVal startDate As Date, ByVal endDate As Date, ByVal includeDeleted As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' The lowercase parameter names do not affect the request. Invoke uses the method's
        ' parameter metadata and array positions, so the values must stay in start, end, flag
        ' order.
        Dim results() As Object = Me.Invoke("GetPOListingByDate", New Object() {startDate, endDate, includeDeleted})
        Return CType(results(0), String)
    End Function

    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetPOInfo", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPOInfo(ByVal xmlPOIds As String) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' xmlPOIds is forwarded unchanged, in the same way as the other Info lookups that take an
        ' id list.
        Dim results() As Object = Me.Invoke("GetPOInfo", New Object() {xmlPOIds})
        Return CType(results(0), String)
    End Function
#End Region
#Region "Transaction Discount Detail"
    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetTransactionDiscountsByDate", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetTransactionDiscountsByDate(ByVal startDate As Date, ByVal endDate As Date, ByVal includeVoided As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' This follows the same date-range-plus-voided-flag shape as the gift certificate sales
        ' query, under a different operation name.
        Dim results() As Object = Me.Invoke("GetTransactionDiscountsByDate", New Object() {startDate, endDate, includeVoided})
        Return CType(results(0), String)
    End Function
#End Region
#Region "Transaction Header"
    <GZip(), Encrypt(), SoapHeader("SessionInfoHeader"), SoapHeader("ElvetiaInfoHeader"), SoapDocumentMethod("http://www.sdk-vendor.example/Elvetia.SDK/GetTransactionHeaderInfoByDate", RequestNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.sdk-vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetTransactionHeaderInfoByDate(ByVal startDate As Date, ByVal endDate As Date, ByVal includeVoided As Boolean) As String
        If Not _isInitialized Then Throw New ObjectNotInitializedException
        If Not _isLoggedOn Then Throw New MustLogonException
        ' This is the same start, end, includeVoided argument order as the discount query; only
        ' the operation name changes the remote call.
        Dim results() As Object = Me.Invoke("GetTransactionHeaderInfoByDate", New Object() {startDate, endDate, includeVoided})
        ' If the returned element converts to Nothing, CType yields Nothing rather than an empty
        ' string, so callers should test for Nothing before parsing.
        Return CType(results(0), String)
    End Function
#End Region
End Class
