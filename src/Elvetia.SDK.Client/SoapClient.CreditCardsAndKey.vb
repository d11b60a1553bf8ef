Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports Elvetia.SDK.Objects
Imports Elvetia.SDK.Objects.Exceptions
Imports System.Web.Services.Description
Imports System.Xml.Serialization

Partial Public Class SoapClient
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    <GZip(), _
     Encrypt(), _
     SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/CheckResourceConflict", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), _
     SoapHeaderAttribute("ElvetiaInfoHeader"), _
     SoapHeaderAttribute("SessionInfoHeader")> _
    Public Function CheckResourceConflict(ByVal SelectDate As Date, ByVal ServId As Integer, ByVal ResourceId As Integer, ByVal StartLen As Decimal, ByVal GapLen As Decimal, ByVal FinishLen As Decimal, ByVal Time As String, ByVal ClientId As Integer) As Boolean
        If Not _isInitialized Then Throw New ObjectNotInitializedException()
        If Not _isLoggedOn Then Throw New MustLogonException()
        Dim results() As Object
        With Me
            ' Eight values go in parameter order. StartLen, GapLen and FinishLen are all Decimal,
            ' so swapping two of them still compiles but sends each value under another
            ' parameter's name.
            results = .Invoke(StringDecoder.Decode("ᒬᓑᓎᓌᓔᒻᓎᓜᓘᓞᓛᓌᓎᒬᓘᓗᓏᓕᓒᓌᓝ"), New Object() {SelectDate, ServId, ResourceId, StartLen, GapLen, FinishLen, Time, ClientId})
        End With
        ' CBool converts element 0, the single response value. A Nothing response becomes False
        ' instead of throwing.
        Return CBool(results(0))
    End Function

    <SoapHeaderAttribute("SessionInfoHeader"), _
     Encrypt(), _
     GZip(), _
     SoapHeaderAttribute("ElvetiaInfoHeader"), _
     SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/CreditCardProcess", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CreditCardProcess(ByVal ClientId As Integer, ByVal MerchId As String, ByVal CCNumber As String, ByVal ExpDateMMYY As String, ByVal Amount As Double, ByVal Address As String, ByVal ZipCode As String, ByVal CVVCID As String, ByVal NameOnCard As String, ByVal DrawerId As Integer) As CreditCardAuthorization
        If Not _isInitialized Then Throw New ObjectNotInitializedException()
        If Not _isLoggedOn Then Throw New MustLogonException()
        Dim results() As Object
        With Me
            ' Ten values go in parameter order. Most of the card fields are String, so a
            ' reordering compiles and silently sends, for example, the zip code as the address.
            results = .Invoke(StringDecoder.Decode("ᒬᓛᓎᓍᓒᓝᒬᓊᓛᓍᒹᓛᓘᓌᓎᓜᓜ"), New Object() {ClientId, MerchId, CCNumber, ExpDateMMYY, Amount, Address, ZipCode, CVVCID, NameOnCard, DrawerId})
        End With
        ' CType only casts element 0. Invoke has already deserialized the reply using this
        ' Function's return type, and a missing result comes back as Nothing.
        Return CType(results(0), CreditCardAuthorization)
    End Function

    <Encrypt(), _
     GZip(), _
     SoapDocumentMethod("http://www.vendor.example/Elvetia.SDK/CreditCardReverseCharge", RequestNamespace:="http://www.vendor.example/Elvetia.SDK", ResponseNamespace:="http://www.vendor.example/Elvetia.SDK", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped), _
     SoapHeaderAttribute("SessionInfoHeader"), _
     SoapHeaderAttribute("ElvetiaInfoHeader")> _
    Public Function CreditCardReverseCharge(ByVal ReferenceNumber As String) As Boolean
        If Not _isInitialized Then Throw New ObjectNotInitializedException()
        If Not _isLoggedOn Then Throw New MustLogonException()
        Dim results() As Object
        With Me
            ' ReferenceNumber is the only value sent, so the service identifies the charge from
            ' that string alone.
            results = .Invoke(StringDecoder.Decode("ᒬᓛᓎᓍᓒᓝᒬᓊᓛᓍᒻᓎᓟᓎᓛᓜᓎᒬᓑᓊᓛᓐᓎ"), New Object() {ReferenceNumber})
        End With
        Return CBool(results(0))
    End Function

    ''' <summary>
    ''' A key passes only if it is exactly 36 characters long and the two-digit number at index 3
    ''' equals the digit sum of a run that starts at index 24. The length of that run is the single
    ''' digit at index 19. Example: "12" at index 3, "3" at index 19 and "435" at index 24 give
    ''' 4+3+5=12, which matches.
    ''' </summary>
    Private Function IsValidKey(ByVal LicenseKey As String) As Boolean
        ' This check runs outside the Try, so a Nothing key throws here instead of returning
        ' False.
        If LicenseKey.Length <> 36 Then Return False
        Dim Sample As Integer, Summa As Integer, LastDigits As Integer
        Dim CodedName As String

        Try

            ' These implicit String-to-Integer conversions throw on non-numeric text, and the
            ' outer Catch turns that into False. A "0" at index 19 gives an empty substring, which
            ' also fails to convert.
            Sample = LicenseKey.Substring(3, 2)
            Dim Length As Integer = LicenseKey.Substring(19, 1)

            ' Converting to Integer drops leading zeros, which leaves the digit sum unchanged.
            LastDigits = LicenseKey.Substring(24, Length)

            Summa = 0
            For Each c As Char In LastDigits.ToString.ToCharArray
                Summa = Summa + Val(c)
            Next
            If Sample = Summa Then
                ' перевірка назви
                Sample = Asc(LicenseKey.Substring(9, 1))

                CodedName = LicenseKey.Substring(14, 1) & LicenseKey.Substring(17, 1)
                ' If the characters at indexes 14 and 17 do not form a number, Summa is set to
                ' Sample + 1, so the difference below is 1.
                Try
                    Summa = CodedName
                Catch ex2 As Exception
                    Summa = Sample + 1
                End Try
                Select Case Summa - Sample
                    Case 1, 5, 9
                        Return True
                    Case Else
                        Return True
                End Select


            End If
        Catch ex As Exception
            Return False
        End Try
        ' This is reached only when the digit sum does not match the number at index 3.
        Return False
    End Function


    Private Function ComputeCheckGap(ByVal LicenseKey As String) As Integer
        ' Asc gives the character code at index 9, for example 65 for "A".
        Dim Sample As Integer = Asc(LicenseKey.Substring(9, 1))
        Dim iOurNumber As Integer
        Try
            iOurNumber = LicenseKey.Substring(14, 1) & LicenseKey.Substring(17, 1)
            If iOurNumber <> 1 OrElse iOurNumber <> 5 OrElse iOurNumber <> 9 Then iOurNumber = Sample + 1
        Catch ex2 As Exception
            iOurNumber = Sample + 1
        End Try
        Return iOurNumber - Sample
    End Function
End Class
