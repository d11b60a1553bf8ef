Namespace Global.Elvetia.SDK.Connection

    ''' <summary>
    ''' The DataRow column names that PackageHeader, PaymentType and GiftCertificate read and write.
    ''' </summary>
    Friend NotInheritable Class Fields
        ''' <summary>
        ''' The private constructor keeps the class from being instantiated, so its constants are
        ''' reached only through the type name, such as Fields.iPackageId.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Each value is the exact column name used as a DataRow index, so a typo here shows up
        ''' only at run time as a missing-column error.
        ''' </summary>
        Public Const iPackageId As String = "iPackageId"
        ''' <summary>
        ''' This constant and two others end in an underscore that their value lacks, so the column
        ''' looked up here is mAmount.
        ''' </summary>
        Public Const mAmount_ As String = "mAmount"
        Public Const dValidFrom As String = "dValidFrom"
        Public Const dExpiration As String = "dExpiration"
        Public Const iEmployeeId As String = "iEmployeeId"
        Public Const iPurchasedForClientId As String = "iPurchasedForClientId"
        Public Const iPurchasedByClientId As String = "iPurchasedByClientId"
        Public Const sPackageNumber As String = "sPackageNumber"
        Public Const bIsSeries As String = "bIsSeries"
        Public Const mTipAmount_ As String = "mTipAmount"
        Public Const mTipRemaining As String = "mTipRemaining"
        Public Const mPackageValue As String = "mPackageValue"
        Public Const mHouseChargeAmount_ As String = "mHouseChargeAmount"
        Public Const iReferralId As String = "iReferralId"
        Public Const iPaymentTypeId As String = "iPaymentTypeId"
        Public Const iCreditAuthorizationId As String = "iCreditAuthorizationId"
        Public Const iPMSPostingId As String = "iPMSPostingId"
    End Class

    ''' <summary>
    ''' Module members can be called from within this namespace without naming the module.
    ''' </summary>
    Friend Module ObjectGuards
        ''' <summary>
        ''' Refuses access to a record whose state is Delete.
        ''' </summary>
        Friend Sub objectDeleter(ByVal state As Elvetia.SDK.Objects.Enums.ObjectState)
            ' Only the Delete state throws. Every other state returns with no effect.
            If state = Elvetia.SDK.Objects.Enums.ObjectState.Delete Then
                Throw New Elvetia.SDK.Objects.Exceptions.ObjectDeletedException("")
            End If
        End Sub
    End Module

End Namespace
