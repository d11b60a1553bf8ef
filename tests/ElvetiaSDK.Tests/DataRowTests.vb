''' <summary>
''' Checks that GiftCertificate, PaymentType and PackageHeader map DataRow columns to properties and
''' back. The Table helper appends iId, iGId and dateDeleted after the named columns, so the last
''' three values of each Rows.Add fill them, and since its columns carry no type they hold strings,
''' which is why Populate results are compared as "4", "20" or "12.5". Load trims text (" GC-1 "
''' becomes "GC-1"), reads 12/30/1899 and 1/1/0001 as DateTime.MinValue, and takes Id from iId. The
''' state after Load follows the row: the gift row has iId 11 and no deletion date, giving Unchange;
''' the payment row has a dateDeleted, giving Delete; the package row has no iId, giving Add.
''' Populate writes the values back under the same column names, with DBNull for an unset deletion
''' date.
''' </summary>
Public Class DataRowTests

    Private Shared Function Table(ParamArray columns() As String) As DataTable
        Dim result As New DataTable()
        For Each column As String In columns.Concat({"iId", "iGId", "dateDeleted"})
            result.Columns.Add(column)
        Next
        Return result
    End Function

    <Fact>
    Public Sub GiftCertificateLoadsAndPopulatesItsColumns()
        Dim rows As DataTable = Table("strName", "iiClientId", "iPurchasedByClientId", "iiGiftCertTypeId", "iiemployeeId", "mPrice", "mOrginalAmt", "mAmountLeft", "mtip", "mtipRemaining", "dateValidFrom", "dateExpiration", "iiReferralTypeId", "bGiftCert", "Memo")
        Dim row As DataRow = rows.Rows.Add(" GC-1 ", 4, 9, 2, 3, 50D, 50D, 20D, 5D, 1D, #12/30/1899#, #12/1/2027#, 6, True, " Birthday ", 11, 0, DBNull.Value)
        Dim gift As New GiftCertificate()
        gift.Load(row)
        Assert.Equal("GC-1", gift.GiftCertificateNumber)
        Assert.Equal(4, gift.PurchasedForClientId)
        Assert.Equal(9, gift.PurchasedByClientId)
        Assert.Equal(20D, gift.AmountLeft)
        Assert.Equal(DateTime.MinValue, gift.ValidFrom)
        Assert.Equal(#12/1/2027#, gift.Expiration)
        Assert.Equal("Birthday", gift.Notes)
        Assert.Equal(11, gift.Id)
        Assert.Equal(Enums.ObjectState.Unchange, gift.ObjectState)

        Dim copy As DataRow = rows.NewRow()
        gift.Populate(copy)
        Assert.Equal("GC-1", copy("strName"))
        Assert.Equal("4", copy("iiClientId"))
        Assert.Equal("9", copy("iPurchasedByClientId"))
        Assert.Equal("20", copy("mAmountLeft"))
        Assert.Equal("True", copy("bGiftCert"))
        Assert.Equal(DBNull.Value, copy("dateDeleted"))
    End Sub

    <Fact>
    Public Sub PaymentTypeAndPackageHeaderUseTheirFieldColumns()
        Dim payments As DataTable = Table("iPaymentTypeId", "mAmount", "iCreditAuthorizationId", "iPMSPostingId")
        Dim payment As New PaymentType()
        payment.Load(payments.Rows.Add(8, 12.5D, 3, 4, DBNull.Value, DBNull.Value, #12/1/2026#))
        Assert.Equal(8, payment.PaymentTypeId)
        Assert.Equal(12.5D, payment.Amount)
        Assert.Equal(Enums.ObjectState.Delete, payment.ObjectState)
        Dim paymentCopy As DataRow = payments.NewRow()
        payment.Populate(paymentCopy)
        Assert.Equal("12.5", paymentCopy("mAmount"))
        Assert.Equal(#12/1/2026#, CDate(paymentCopy("dateDeleted")))

        Dim packages As DataTable = Table("iPackageId", "mAmount", "dValidFrom", "dExpiration", "iEmployeeId", "iPurchasedForClientId", "iPurchasedByClientId", "sPackageNumber", "bIsSeries", "mTipAmount", "mTipRemaining", "mPackageValue", "mHouseChargeAmount", "iReferralId")
        Dim package As New PackageHeader()
        package.Load(packages.Rows.Add(1, 99D, #1/1/0001#, #6/1/2027#, 2, 3, 4, " P-7 ", True, 1D, 1D, 120D, 0D, 5, DBNull.Value, 0, DBNull.Value))
        Assert.Equal("P-7", package.PackageNumber)
        Assert.Equal(120D, package.PackageValue)
        Assert.Equal(DateTime.MinValue, package.ValidFrom)
        Assert.Equal(Enums.ObjectState.Add, package.ObjectState)
        Dim packageCopy As DataRow = packages.NewRow()
        package.Populate(packageCopy)
        Assert.Equal("P-7", packageCopy("sPackageNumber"))
        Assert.Equal("3", packageCopy("iPurchasedForClientId"))
    End Sub

End Class
