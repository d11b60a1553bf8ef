Imports System.Web.Services.Protocols

Public Class ClientTests
    Implements IClassFixture(Of SdkStandIn)

    Private ReadOnly sdk As SdkStandIn

    Public Sub New(ByVal sdk As SdkStandIn)
        Me.sdk = sdk
    End Sub

    <Fact>
    Public Sub InitRefusesAMadeUpProductKey()
        Dim client As New SoapClient()
        ' Init refuses this key with an ApplicationException whose exact message is pinned here.
        Dim refused = Assert.Throws(Of ApplicationException)(Sub() client.Init(sdk.Url, "00000000-0000-0000-0000-000000000000"))
        Assert.Equal("Invalid elvetia GUID", refused.Message)
        ' The failed Init leaves the client uninitialized, so Logon and session calls both throw
        ' ObjectNotInitializedException, not MustLogonException.
        Assert.Throws(Of Exceptions.ObjectNotInitializedException)(Function() client.Logon("admin", "admin"))
        Assert.Throws(Of Exceptions.ObjectNotInitializedException)(Function() client.GetClientListing("", False, False))
    End Sub

    <Fact>
    Public Sub LogonOpensASessionAndLogOffEndsIt()
        ' BehindKeyCheck sets the initialized flag by reflection, so only the logon state is
        ' exercised below.
        Dim client As SoapClient = sdk.BehindKeyCheck()
        Assert.Throws(Of Exceptions.MustLogonException)(Function() client.GetClientListing("", False, False))
        ' A wrong password gives False, not an exception, and leaves SessionInfoHeader unset.
        Assert.False(client.Logon("admin", "wrong"))
        Assert.Null(client.SessionInfoHeader)
        Assert.True(client.Logon("admin", "admin"))
        Assert.False(String.IsNullOrEmpty(client.SessionInfoHeader.SessionId))
        ' LogOff clears SessionInfoHeader, which returns the client to the state where session
        ' calls raise MustLogonException.
        Assert.True(client.LogOff())
        Assert.Null(client.SessionInfoHeader)
        Assert.Throws(Of Exceptions.MustLogonException)(Function() client.GetClientListing("", False, False))
    End Sub

    <Fact>
    Public Sub AGuidFaultMakesLogonFalseAndOtherFaultsReachTheCaller()
        ' With this guid Logon answers False rather than throwing, whereas the unknown-id fault
        ' below must reach the caller as SoapException.
        Assert.False(sdk.BehindKeyCheck("").Logon("admin", "admin"))
        Dim client As SoapClient = sdk.LoggedOn()
        Dim fault = Assert.Throws(Of SoapException)(Function() client.GetClient(987654))
        Assert.Contains("There is no Client with id 987654.", fault.Message)
        client.LogOff()
        ' A second LogOff is not refused locally; it ends in a SoapException.
        Assert.Throws(Of SoapException)(Function() client.LogOff())
    End Sub

    <Fact>
    Public Sub EachRequestHasItsOwnKeyAndAPlainFaultKeepsItsText()
        ' Gathers each request body in arrival order so the two Logon requests can be compared.
        Dim sent As New List(Of String)
        ' The faultstring carries an exception type prefix and non-ASCII text; only the text after
        ' the prefix is checked in the message.
        Dim fault As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><soap:Fault>" &
            "<faultcode>soap:Server</faultcode><faultstring>System.Web.Services.Protocols.SoapException: Café closed</faultstring></soap:Fault></soap:Body></soap:Envelope>"
        Dim server As New StandIns.StandInServer(StandIns.StandInServer.FreePort(), Sub(ctx)
                                                                                     ' The handler and the test both use this list, so
                                                                                     ' adds are made under its lock.
                                                                                     SyncLock sent
                                                                                         sent.Add(New IO.StreamReader(ctx.Request.InputStream).ReadToEnd())
                                                                                     End SyncLock
                                                                                     ' Every request gets HTTP 500 with the same fault,
                                                                                     ' so each Logon below must throw.
                                                                                     StandIns.StandInServer.Reply(ctx, 500, "text/xml; charset=utf-8", fault)
                                                                                 End Sub)
        server.Start()
        Try
            Dim client As SoapClient = sdk.BehindKeyCheck()
            ' Redirects the prepared client to the faulting server; its ElvetiaInfo header stays
            ' as BehindKeyCheck set it.
            client.Url = "http://127.0.0.1:" & server.Port & "/ElvetiaSDK.asmx"
            Assert.Contains("Café closed", Assert.ThrowsAny(Of SoapException)(Function() client.Logon("admin", "admin")).Message)
            Assert.ThrowsAny(Of SoapException)(Function() client.Logon("admin", "admin"))
            ' Each body is cut at the first "||%%" marker and the leading pieces must differ, so
            ' reusing one value across requests fails here.
            Assert.NotEqual(sent(0).Split({"||%%"}, StringSplitOptions.None)(0), sent(1).Split({"||%%"}, StringSplitOptions.None)(0))
        Finally
            ' Finally stops the server even when an assertion fails.
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ClientQueriesAndWritesComeBackThroughTheWire()
        Dim client As SoapClient = sdk.LoggedOn()
        Dim person As New Client()
        person.FirstName = "Dana"
        person.LastName = "Eve"
        person.EmailAddress = "dana.eve@example.com"
        ' PutClient returns the new id, which the reads below use to find the same record by
        ' email, by id and by search text.
        Dim id As Integer = client.PutClient(person)
        ' The info and listing calls return XML text, so these checks match element substrings.
        Assert.Contains("<iid>" & id & "</iid>", client.GetClientInfoByEmail("dana.eve@example.com"))
        Assert.Equal("Eve", client.GetClient(id).LastName)
        Assert.Contains("<SearchString>Eve</SearchString>", client.GetClientListing("Eve", True, False))
    End Sub

    <Fact>
    Public Sub DiscountsAndFormulasComeBackTyped()
        Dim client As SoapClient = sdk.LoggedOn()
        Dim discount As New ClientDiscount()
        discount.ClientId = 12
        discount.MemberShipNumber = "M-12"
        ' The id from PutClientDiscount goes straight into GetClientDiscount, testing the full
        ' round trip.
        Assert.Equal("M-12", client.GetClientDiscount(client.PutClientDiscount(discount)).MemberShipNumber)
        Dim formula As New ClientFormula()
        formula.ClientId = 12
        formula.Formula = "6N + 20 vol"
        Assert.Equal("6N + 20 vol", client.GetClientFormula(client.PutClientFormula(formula)).Formula)
    End Sub

    <Fact>
    Public Sub EmployeeServiceAndGiftCertificateListingsAnswerWithTheirParameters()
        Dim client As SoapClient = sdk.LoggedOn()
        ' The employee flag echoed is the second argument while the service flag is the first, so
        ' swapping the arguments fails these checks.
        Assert.Contains("<IncludeInactive>true</IncludeInactive>", client.GetEmployeeListing(False, True))
        Assert.Contains("<IncludeDeleted>true</IncludeDeleted>", client.GetServiceListing(True, False))
        Assert.Contains("<includeVoided>true</includeVoided>", client.GetGiftCertificateSales(#12/1/2026#, #12/31/2026#, True))
        Assert.Contains("<taxRateId>4</taxRateId>", client.GetTaxRateById(4))
        Assert.Equal(0D, client.GetServicePrice(1, 2, 3, True))
        Dim product As New Product()
        product.ProductType = Enums.ProductType.Retail
        product.ProductCode = "SHAM-1"
        Assert.True(client.PutProduct(product) > 0)
    End Sub

    <Fact>
    Public Sub AppointmentsComeBackWithTheirDetails()
        Dim client As SoapClient = sdk.LoggedOn()
        Dim appointment As New Appointment()
        appointment.Notes = "Color"
        Dim detail As New AppointmentDetail()
        detail.StartTime = "0930"
        appointment.AppointmentDetails.Add(detail)
        ' The appointment is read back by the id PutAppointment returns, and its nested detail
        ' must survive the trip.
        Dim kept As Appointment = client.GetAppointment(client.PutAppointment(appointment))
        Assert.Equal("Color", kept.Notes)
        Assert.Equal("0930", kept.AppointmentDetails(0).StartTime)
        Assert.False(client.CheckConflict(#12/1/2026#, 1, 1, 15D, 0D, 15D, "0930", 1))
        Assert.False(client.CheckResourceConflict(#12/1/2026#, 1, 1, 15D, 0D, 15D, "0930", 1))
    End Sub

    <Fact>
    Public Sub TransactionsKeepTheirGiftCertificatesAndPurchaseOrdersComeBack()
        Dim client As SoapClient = sdk.LoggedOn()
        Dim header As New TransactionHeader()
        header.ClientId = 7
        header.DrawerId = 2
        header.TransactionDateTime = #12/1/2026 10:30:00 AM#
        Dim payment As New PaymentType()
        payment.PaymentTypeId = 5
        payment.Amount = 40D
        header.PaymentTypes.Add(payment)
        Dim gift As New GiftCertificate()
        gift.GiftCertificateNumber = "GC-77"
        gift.OriginAmount = 40D
        header.GiftCertificates.Add(gift)
        ' The gift certificate travels inside the transaction, so looking it up by number must
        ' show the header id PutTransaction returned.
        Dim headerId As Integer = client.PutTransaction(header)
        Dim info As String = client.GetGCInfoByGCNumber("GC-77", True)
        Assert.Contains("<iheaderid>" & headerId & "</iheaderid>", info)
        Assert.Contains("<norigamt>40</norigamt>", info)
        ' The ids go in as an XML list inside a string.
        Dim head As String = client.GetTransactionHeaderInfoById("<IDList><Ids><Id>" & headerId & "</Id></Ids></IDList>")
        Assert.Contains("<cinvoiceno>T", head)
        Assert.Contains("<ndrawerid>2</ndrawerid>", head)

        Dim orders As New DataSet("PO")
        orders.Tables.Add("Lines").Columns.Add("Sku")
        orders.Tables(0).Rows.Add("SHAM-1")
        ' PutPODataSet returns a DataSet whose first cell must equal the sent "SHAM-1".
        Assert.Equal("SHAM-1", client.PutPODataSet(orders).Tables(0).Rows(0)(0))
        Assert.Contains("<IncludeDeleted>false</IncludeDeleted>", client.GetReferralTypes(False))
    End Sub

    <Fact>
    Public Sub CreditCardsAreDeclined()
        Dim client As SoapClient = sdk.LoggedOn()
        Dim answer As CreditCardAuthorization = client.CreditCardProcess(1, "M1", "4111111111111111", "1227", 10.0, "1 Main", "12345", "123", "Dana Eve", 1)
        Assert.Equal("DECLINED", answer.ApprovalCode)
        Assert.False(client.CreditCardReverseCharge("R-1"))
    End Sub
End Class
