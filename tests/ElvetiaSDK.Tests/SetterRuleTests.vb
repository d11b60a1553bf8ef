''' <summary>
''' Checks setter validation; the Refused helper expects InvalidValueException with the property's
''' name in the message. AppointmentDetail takes four-digit times below 2400, refusing "2400" and
''' "9", lets CheckInTime be empty but refuses "1260", refuses "ab" for check-out, and refuses
''' lengths such as 24.5, -1 and 25 while taking 24; refused values leave the earlier ones in place.
''' Client.Sex refuses 3 and keeps Unknown. Deleted AppointmentDetail and Client records refuse a
''' new Id with ObjectDeletedException.
''' </summary>
Public Class SetterRuleTests

    Private Shared Sub Refused(ByVal name As String, ByVal setter As Action)
        Dim refusal = Assert.Throws(Of Exceptions.InvalidValueException)(setter)
        Assert.Contains(name, refusal.Message)
    End Sub

    <Fact>
    Public Sub AppointmentDetailTimesAndLengthsAreChecked()
        Dim detail As New AppointmentDetail()
        detail.ObjectState = Enums.ObjectState.Unchange
        detail.StartTime = "0930"
        Assert.Equal(Enums.ObjectState.Change, detail.ObjectState)
        Refused("start time", Sub() detail.StartTime = "2400")
        Refused("start time", Sub() detail.StartTime = "9")
        Refused("start length", Sub() detail.StartLength = 24.5D)
        Refused("gap length", Sub() detail.GapLength = -1D)
        Refused("finish length", Sub() detail.FinishLength = 25D)
        detail.FinishLength = 24D
        detail.CheckInTime = ""
        Refused("check in time", Sub() detail.CheckInTime = "1260")
        Refused("check out time", Sub() detail.CheckOutTime = "ab")
        Assert.Equal("0930", detail.StartTime)
        Assert.Equal(24D, detail.FinishLength)
    End Sub

    <Fact>
    Public Sub ClientSexTakesMaleFemaleAndUnknownOnly()
        Dim client As New Client()
        client.Sex = Enums.Sex.Female
        client.Sex = Enums.Sex.Unknown
        Assert.Equal(Enums.Sex.Unknown, client.Sex)
        Assert.Throws(Of Exceptions.InvalidValueException)(Sub() client.Sex = CType(3, Enums.Sex))
        Assert.Equal(Enums.Sex.Unknown, client.Sex)
    End Sub

    <Fact>
    Public Sub DeletedRecordsRefuseANewId()
        Dim detail As New AppointmentDetail()
        detail.Delete()
        Dim refusal = Assert.Throws(Of Exceptions.ObjectDeletedException)(Sub() detail.Id = 3)
        Assert.Contains("appointment detail", refusal.Message)
        Dim client As New Client()
        client.Delete()
        Assert.Throws(Of Exceptions.ObjectDeletedException)(Sub() client.Id = 3)
    End Sub

End Class
