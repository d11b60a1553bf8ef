''' <summary>
''' Checks how ObjectState follows a record's edits. A new record starts in Add; giving it a nonzero
''' Id moves it to Change, and setting Id back to 0 returns it to Add even from Unchange. Setters
''' such as Product.ShowNotes and ScanDetail.ClientId turn Unchange into Change. DateDeleted treats
''' a value dated 12/30/1899 or 1/1/0001 as empty whatever its time, giving Change, while a real
''' date gives Delete. A second Delete keeps the first stamp; the 20 ms pause makes a replaced stamp
''' show. The ObjectState setter refuses a value such as 7. GiftCertificate keeps Id at 0 and Add
''' over Change, and PaymentType and PackageHeader refuse reading Id once deleted.
''' </summary>
Public Class RecordStateTests

    <Fact>
    Public Sub SettingIdToZeroEndsInAdd()
        Dim client As New Client()
        client.Id = 5
        client.ObjectState = Enums.ObjectState.Unchange
        client.Id = 0
        Assert.Equal(Enums.ObjectState.Add, client.ObjectState)
    End Sub

    <Fact>
    Public Sub ANewIdOnAnAddedRecordMakesItAChange()
        Dim client As New Client()
        Assert.Equal(Enums.ObjectState.Add, client.ObjectState)
        client.Id = 5
        Assert.Equal(Enums.ObjectState.Change, client.ObjectState)
    End Sub

    <Fact>
    Public Sub SettersMarkAnUnchangedRecordChanged()
        Dim product As New Product()
        product.ObjectState = Enums.ObjectState.Unchange
        product.ShowNotes = True
        Assert.Equal(Enums.ObjectState.Change, product.ObjectState)
        Dim scan As New ScanDetail()
        scan.ObjectState = Enums.ObjectState.Unchange
        scan.ClientId = 4
        Assert.Equal(Enums.ObjectState.Change, scan.ObjectState)
    End Sub

    <Fact>
    Public Sub DateDeletedDeletesUnlessItIsAnEmptyDate()
        Dim client As New Client()
        client.DateDeleted = #12/30/1899 2:00:00 PM#
        Assert.Equal(Enums.ObjectState.Change, client.ObjectState)
        Assert.Equal(DateTime.MinValue, client.DateDeleted)
        client.DateDeleted = #12/1/2026#
        Assert.Equal(Enums.ObjectState.Delete, client.ObjectState)
        client.DateDeleted = New DateTime(1, 1, 1, 8, 0, 0)
        Assert.Equal(Enums.ObjectState.Change, client.ObjectState)
    End Sub

    <Fact>
    Public Sub DeleteKeepsTheFirstDeletionTime()
        Dim formula As New ClientFormula()
        formula.Delete()
        Dim first As Date = formula.DateDeleted
        Threading.Thread.Sleep(20)
        formula.Delete()
        Assert.Equal(Enums.ObjectState.Delete, formula.ObjectState)
        Assert.Equal(first, formula.DateDeleted)
    End Sub

    <Fact>
    Public Sub ObjectStateRefusesValuesOutsideTheFour()
        Dim client As New Client()
        Dim refused = Assert.Throws(Of Exceptions.InvalidValueException)(Sub() client.ObjectState = CType(7, Enums.ObjectState))
        Assert.Contains("object state", refused.Message)
        client.ObjectState = Enums.ObjectState.Unchange
        Assert.Equal(Enums.ObjectState.Unchange, client.ObjectState)
    End Sub

    <Fact>
    Public Sub ClassOverridesKeepTheirOwnRules()
        Dim gift As New GiftCertificate()
        gift.Id = 9
        Assert.Equal(0, gift.Id)
        gift.ObjectState = Enums.ObjectState.Change
        Assert.Equal(Enums.ObjectState.Add, gift.ObjectState)
        gift.Delete()
        Assert.Throws(Of Exceptions.ObjectDeletedException)(Sub() gift.Id = 1)

        Dim payment As New PaymentType()
        Assert.Equal(0, payment.Id)
        payment.Delete()
        Assert.Throws(Of Exceptions.ObjectDeletedException)(Function() payment.Id)
        Dim package As New PackageHeader()
        package.Delete()
        Assert.Throws(Of Exceptions.ObjectDeletedException)(Function() package.Id)
    End Sub

End Class
