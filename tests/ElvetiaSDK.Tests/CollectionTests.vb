''' <summary>
''' Checks the typed collections through their index-based members. For AppointmentDetailCollection,
''' Add keeps items ordered by StartTime while Insert places an item at the given index as is, so
''' adding 1015, 0930 and 1200 and then inserting 1300 at 0 yields 1300, 0930, 1015, 1200. Remove
''' takes an index and refuses one past the end with ApplicationException, and Add refuses a fresh
''' detail whose start time was never set. GiftCertificateCollection keeps the same instances by
''' position, and PaymentTypeCollection rejects Nothing without changing its count.
''' </summary>
Public Class CollectionTests

    Private Shared Function Detail(ByVal start As String) As AppointmentDetail
        Dim result As New AppointmentDetail()
        result.StartTime = start
        Return result
    End Function

    <Fact>
    Public Sub AppointmentDetailsStayInStartTimeOrder()
        Dim details As New AppointmentDetailCollection()
        details.Add(Detail("1015"))
        details.Add(Detail("0930"))
        details.Add(Detail("1200"))
        details.Insert(0, Detail("1300"))
        Assert.Equal(4, details.ItemsCount)
        Assert.Equal({"1300", "0930", "1015", "1200"}, Enumerable.Range(0, 4).Select(Function(i) details(i).StartTime))
        details.Remove(0)
        Assert.Equal("0930", details(0).StartTime)
        Dim refusal = Assert.Throws(Of ApplicationException)(Sub() details.Remove(3))
        Assert.Equal("There is no such appointment detail in the collection.", refusal.Message)
        Refused(Sub() details.Add(New AppointmentDetail()))
    End Sub

    Private Shared Sub Refused(ByVal add As Action)
        Assert.Contains("start time", Assert.Throws(Of Exceptions.InvalidValueException)(add).Message)
    End Sub

    <Fact>
    Public Sub TypedCollectionsAddInsertAndRemove()
        Dim gifts As New GiftCertificateCollection()
        Dim first As New GiftCertificate()
        Dim second As New GiftCertificate()
        gifts.Add(first)
        gifts.Insert(0, second)
        Assert.Same(second, gifts(0))
        Assert.Equal(2, gifts.ItemsCount)
        gifts.Remove(0)
        Assert.Same(first, gifts.Item(0))
        Assert.Throws(Of ApplicationException)(Sub() gifts.Remove(1))

        Dim payments As New PaymentTypeCollection()
        payments.Add(New PaymentType())
        Assert.Throws(Of ArgumentNullException)(Sub() payments.Add(Nothing))
        Assert.Equal(1, payments.ItemsCount)
    End Sub

End Class
