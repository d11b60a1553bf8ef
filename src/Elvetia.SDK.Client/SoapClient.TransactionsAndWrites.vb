Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Elvetia.SDK.Objects.Exceptions

Imports Elvetia.SDK.Objects

Partial Public Class SoapClient
  Inherits System.Web.Services.Protocols.SoapHttpClientProtocol


#Region " GetTransactionHeaderInfoById Method "
  ''' <summary>
  ''' Every method in this class follows this pattern. The action URI and the request and response
  ''' namespaces must match what the service expects, or the call fails as a SOAP fault. Wrapped
  ''' puts the parameters inside one element named after the method, so renaming a parameter also
  ''' renames its XML element.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetTransactionHeaderInfoById", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function GetTransactionHeaderInfoById(ByVal xmlIds As String) As String
    ' Initialization is checked before logon on purpose, so the exception always names the earlier
    ' missing step.
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    ' Both checks read only local flags, so when either one fails the call throws before Invoke
    ' runs and no request is sent. Every method below repeats this same pair in the same order.
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' Invoke finds this method by its CLR name, not by the action URI, so this string must stay
    ' equal to the method name if the method is renamed. The array is serialized by position, so
    ' its order must match the parameter list.
    Dim results() As Object = Me.Invoke("GetTransactionHeaderInfoById", New Object() {xmlIds})
    ' results(0) is the return value. With Option Strict Off, CType converts late, so a return
    ' type that does not fit fails here at run time and not at compile time.
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetTransactionTips Method "
  ''' <summary>
  ''' Same shape as GetTransactionHeaderInfoById: one string goes out as an element named xmlIds and
  ''' one string comes back. This client neither parses nor checks the XML text in either direction,
  ''' so malformed ids are found, if at all, only by the service.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetTransactionTips", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
 <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
 Public Function GetTransactionTips(ByVal xmlIds As String) As String
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' Because Invoke looks up the method by this literal, a pasted name of a different method here
    ' would send that other method's request with its own attributes, even though
    ' GetTransactionTips was called.
    Dim results() As Object = Me.Invoke("GetTransactionTips", New Object() {xmlIds})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetTanningPackageDefinitions Method "
  ''' <summary>
  ''' With the Wrapped style the Boolean goes out as an element named includeDeleted, spelled
  ''' exactly as the parameter. XML names are case sensitive, so this method sends includeDeleted
  ''' while GetPackageSeriesListing and GetReferralTypes send IncludeDeleted.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetTanningPackageDefinitions", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetTanningPackageDefinitions(ByVal includeDeleted As Boolean) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' The Boolean is boxed into the Object array and written as xs:boolean, so True goes out as
    ' the text true and False as false.
    Dim results() As Object = Me.Invoke("GetTanningPackageDefinitions", New Object() {includeDeleted})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetTanningSalesByDate Method "
  ''' <summary>
  ''' Date parameters are written by the XML serializer as xs:dateTime, so any time of day on
  ''' startDate or endDate travels with them. The service receives a full date and time, not just
  ''' the calendar day.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetTanningSalesByDate", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetTanningSalesByDate(ByVal startDate As Date, ByVal endDate As Date) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' The two dates are sent as given, with no check that startDate is on or before endDate.
    Dim results() As Object = Me.Invoke("GetTanningSalesByDate", New Object() {startDate, endDate})
    ' The string is returned as the service sent it. A missing value comes back as Nothing rather
    ' than as an empty string, since CType of Nothing to String stays Nothing.
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetPackageSeriesListing Method "
  ''' <summary>
  ''' Same request shape as GetTanningPackageDefinitions, but the element is named IncludeDeleted
  ''' with a capital I, because it follows this parameter's spelling.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetPackageSeriesListing", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetPackageSeriesListing(ByVal IncludeDeleted As Boolean) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' Only the boxed IncludeDeleted value travels in this array. The two SOAP headers named in the
    ' attributes are taken by the protocol from the members called ElvetiaInfoHeader and
    ' SessionInfoHeader, not from here, so they must be set before the call.
    Dim results() As Object = Me.Invoke("GetPackageSeriesListing", New Object() {IncludeDeleted})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetPackageSeriesDefinitionFromId Method "
  ''' <summary>
  ''' The parameter is spelled XmlIds here, so the request element is XmlIds.
  ''' GetTransactionHeaderInfoById and GetTransactionTips send xmlIds, and the service sees these as
  ''' different names.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetPackageSeriesDefinitionFromId", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetPackageSeriesDefinitionFromId(ByVal XmlIds As String) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("GetPackageSeriesDefinitionFromId", New Object() {XmlIds})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetPackageSeriesSalesListingByDate Method "
  ''' <summary>
  ''' The three values go out as the elements StartDate, EndDate and IncludeVoided, in that order,
  ''' inside one GetPackageSeriesSalesListingByDate element. Each date carries its time of day as
  ''' xs:dateTime.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetPackageSeriesSalesListingByDate", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetPackageSeriesSalesListingByDate(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' StartDate, EndDate and IncludeVoided go by position. GetPackageSeriesRefunds has the same
    ' signature, so swapping arguments between the two calls still compiles.
    Dim results() As Object = Me.Invoke("GetPackageSeriesSalesListingByDate", New Object() {StartDate, EndDate, IncludeVoided})
    ' As with the other String methods, an absent result comes back as Nothing, so callers that
    ' read the text directly need to allow for that case.
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetPackageSeriesRefunds Method "
  ''' <summary>
  ''' The parameters match GetPackageSeriesSalesListingByDate exactly. On the wire, only the action
  ''' URI and the name of the wrapper element tell the two requests apart.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetPackageSeriesRefunds", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetPackageSeriesRefunds(ByVal StartDate As Date, ByVal EndDate As Date, ByVal IncludeVoided As Boolean) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' Neither date nor IncludeVoided is checked here, so a start date after the end date is sent
    ' just as given, and the service decides what that returns.
    Dim results() As Object = Me.Invoke("GetPackageSeriesRefunds", New Object() {StartDate, EndDate, IncludeVoided})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetPackageSeriesSalesInfoById Method "
  ''' <summary>
  ''' The element is XmlIds again, with a capital X, matching GetPackageSeriesDefinitionFromId
  ''' rather than the two transaction methods above.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetPackageSeriesSalesInfoById", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetPackageSeriesSalesInfoById(ByVal XmlIds As String) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("GetPackageSeriesSalesInfoById", New Object() {XmlIds})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetReferralTypes Method "
  ''' <summary>
  ''' Same request shape as GetPackageSeriesListing: one Boolean sent as the element IncludeDeleted
  ''' and one string returned unchanged.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetReferralTypes", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetReferralTypes(ByVal IncludeDeleted As Boolean) As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("GetReferralTypes", New Object() {IncludeDeleted})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetTaxRatesListing Method "
  ''' <summary>
  ''' With no parameters, the Wrapped style still sends an empty GetTaxRatesListing element inside
  ''' the body, along with both SOAP headers.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetTaxRatesListing", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
     <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
Public Function GetTaxRatesListing() As String
        If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
        If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' Even with no parameters, Invoke needs an array, and it must be empty to match the
    ' zero-parameter signature.
    Dim results() As Object = Me.Invoke("GetTaxRatesListing", New Object() {})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetTaxRateByDate Method "
  ''' <summary>
  ''' taxDate goes out as xs:dateTime with its time of day, so two calls on the same calendar day
  ''' with different times send different values.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetTaxRateByDate", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function GetTaxRateByDate(ByVal taxDate As Date) As String
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("GetTaxRateByDate", New Object() {taxDate})
    Return CType(results(0), String)
  End Function
#End Region
#Region " GetTaxRateById Method "
  ''' <summary>
  ''' taxRateId is sent as xs:int with no range check. Zero or a negative id reaches the service
  ''' unchanged, and whatever it answers is returned.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/GetTaxRateById", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function GetTaxRateById(ByVal taxRateId As Integer) As String
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("GetTaxRateById", New Object() {taxRateId})
    Return CType(results(0), String)
  End Function
#End Region
#Region " PutPODataSet Method "
  ''' <summary>
  ''' Unlike the String methods, this one sends and returns a DataSet. A DataSet writes its own
  ''' schema and rows when serialized, so the request grows with the number of tables and rows in
  ''' dsPO.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/PutPODataSet", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function PutPODataSet(ByVal dsPO As DataSet) As DataSet
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' The DataSet is serialized into the request. Any change the service makes comes back only in
    ' the returned DataSet, and dsPO is not updated in place.
    Dim results() As Object = Me.Invoke("PutPODataSet", New Object() {dsPO})
    ' If the response holds no DataSet, CType gives Nothing, not an empty DataSet. Callers that
    ' read tables from the result need to check for that first.
    Return CType(results(0), System.Data.DataSet)
  End Function
#End Region
#Region " PutAppointment Method "
  ''' <summary>
  ''' The XML serializer writes the Appointment's public read-write members into an element named
  ''' Appointment. Only the Integer result comes back, so nothing the service changes is copied into
  ''' the passed object.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/PutAppointment", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function PutAppointment(ByVal Appointment As Appointment) As Integer
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' The single argument is boxed into the array. Passing Nothing is not stopped here, and it is
    ' sent as whatever the serializer writes for a null element.
    Dim results() As Object = Me.Invoke("PutAppointment", New Object() {Appointment})
    ' CType turns Nothing into 0 for Integer, so a missing value here reads as 0, not as an error.
    ' The same holds for the other Put methods that return Integer.
    Return CType(results(0), Integer)
  End Function
#End Region
#Region " PutClient Method "
  ''' <summary>
  ''' Same pattern as PutAppointment: the object goes out as an element named client, and the only
  ''' thing returned is an Integer.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/PutClient", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function PutClient(ByVal client As Objects.Client) As Integer
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("PutClient", New Object() {client})
    ' A 0 here can mean either a real result of 0 or an empty response, because CType of Nothing
    ' to Integer is 0.
    Return CType(results(0), Integer)
  End Function
#End Region
#Region " PutClientDiscount Method "
  ''' <summary>
  ''' The object goes out as the element clientDiscount. Only its serializable public members reach
  ''' the service, and the passed object is not updated from the reply.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/PutClientDiscount", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function PutClientDiscount(ByVal clientDiscount As ClientDiscount) As Integer
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("PutClientDiscount", New Object() {clientDiscount})
    Return CType(results(0), Integer)
  End Function
#End Region
#Region " PutClientFormula Method "
  ''' <summary>
  ''' Same as PutClientDiscount, with the object sent as the element clientFormula and an Integer
  ''' returned.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/PutClientFormula", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function PutClientFormula(ByVal clientFormula As ClientFormula) As Integer
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("PutClientFormula", New Object() {clientFormula})
    Return CType(results(0), Integer)
  End Function
#End Region
#Region " PutProduct Method "
  ''' <summary>
  ''' The product is sent as the element product. As with the other Put methods, a missing result
  ''' reads as 0.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/PutProduct", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function PutProduct(ByVal product As Product) As Integer
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("PutProduct", New Object() {product})
    Return CType(results(0), Integer)
  End Function
#End Region
#Region " PutTransaction Method "
  ''' <summary>
  ''' The element is named transHeader after the parameter, so renaming the parameter changes the
  ''' XML the service must accept. Only the Integer result is returned.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/PutTransaction", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function PutTransaction(ByVal transHeader As TransactionHeader) As Integer
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    Dim results() As Object = Me.Invoke("PutTransaction", New Object() {transHeader})
    ' As with the other Integer results, an empty reply and a real 0 look the same to the caller.
    Return CType(results(0), Integer)
  End Function
#End Region
#Region " ScanForOpening Method "
  ''' <summary>
  ''' This method takes a ScanHeader object but returns a String. Whatever the service reports comes
  ''' back as text, and nothing here interprets it.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/ScanForOpening", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function ScanForOpening(ByVal scan As ScanHeader) As String
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' The scan object is serialized by its public members into an element named scan. A null scan
    ' is not rejected before sending.
    Dim results() As Object = Me.Invoke("ScanForOpening", New Object() {scan})
    Return CType(results(0), String)
  End Function
#End Region
#Region " CheckConflict Method "
  ''' <summary>
  ''' This is the widest request in the file: eight values in one CheckConflict element. Time is a
  ''' String, not a Date, so its format is whatever the caller builds; this code neither parses nor
  ''' checks it.
  ''' </summary>
  <SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/CheckConflict", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
  <Encrypt(), GZip(), SoapHeader("ElvetiaInfoHeader"), SoapHeader("SessionInfoHeader")> _
  Public Function CheckConflict(ByVal SelectDate As Date, ByVal ServId As Integer, ByVal EmployeeId As Integer, ByVal StartLen As Decimal, ByVal GapLen As Decimal, ByVal FinishLen As Decimal, ByVal Time As String, ByVal ClientId As Integer) As Boolean
    ' Both checks run before the eight arguments are boxed, so a call that fails here does no
    ' serialization work at all.
    If (Not Me._isInitialized) Then Throw New ObjectNotInitializedException
    If (Not Me._isLoggedOn) Then Throw New MustLogonException
    ' The eight values are matched to the service by position, in exactly the declared order.
    ' StartLen, GapLen and FinishLen share the Decimal type, and SelectDate, EmployeeId and
    ' ClientId sit among values of other types, so a reordering of the three lengths still
    ' compiles and is sent unnoticed.
    Dim results() As Object = Me.Invoke("CheckConflict", New Object() {SelectDate, ServId, EmployeeId, StartLen, GapLen, FinishLen, Time, ClientId})
    ' CType turns Nothing into False for Boolean, so an empty result reads the same as a False
    ' answer.
    Return CType(results(0), Boolean)
  End Function
#End Region

End Class
