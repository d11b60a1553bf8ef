Public Class RecordStateTests

    <Fact>
    Public Sub SettingIdToZeroEndsInAdd()
        Dim client As New Client()
        client.Id = 5
        client.ObjectState = Enums.ObjectState.Unchange
        client.Id = 0
        Assert.Equal(Enums.ObjectState.Add, client.ObjectState)
    End Sub

End Class
