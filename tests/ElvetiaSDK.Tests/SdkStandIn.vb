Imports StandIns

''' <summary>
''' The Elvetia SDK stand-in on a free port, and SoapClients behind the product-key check: the
''' test sets the client's initialized state, URL and ElvetiaInfo header itself.
''' </summary>
Public Class SdkStandIn
    Implements IDisposable

    Private ReadOnly server As StandInServer

    Public Sub New()
        Dim service As New StandIns.ElvetiaSdk("admin", "admin")
        server = New StandInServer(StandInServer.FreePort(), AddressOf service.Handle)
        server.Start()
    End Sub

    Public ReadOnly Property Url() As String
        Get
            Return "http://127.0.0.1:" & server.Port & "/ElvetiaSDK.asmx"
        End Get
    End Property

    Public Function BehindKeyCheck(Optional ByVal guid As String = "00000000-0000-0000-0000-000000000000") As SoapClient
        Dim client As New SoapClient()
        GetType(SoapClient).GetField("_isInitialized", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(client, True)
        client.Url = Url
        client.ElvetiaInfoHeader = New ElvetiaInfo()
        client.ElvetiaInfoHeader.ElvetiaGuid = guid
        Return client
    End Function

    Public Function LoggedOn() As SoapClient
        Dim client As SoapClient = BehindKeyCheck()
        Assert.True(client.Logon("admin", "admin"))
        Return client
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub
End Class
