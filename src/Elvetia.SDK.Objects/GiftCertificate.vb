' Holds one gift certificate record as a COM-visible object on top of BaseObject, moving values
' between a DataRow and typed properties. Load copies each column into a protected field, trimming
' the two text columns and passing both dates through ProcessDate, then hands the row to the base
' class. Populate writes the same columns back through the properties and then calls the base.
' Every setter in the second Properties region moves an Unchange object to Change, so edits made
' after Load are tracked. Load writes the fields directly and so never triggers that state change.
Imports System.Runtime.InteropServices
Imports System.ComponentModel


''' <summary>
''' ComClass exposes the class to COM under the three GUID constants below; registered COM clients
''' bind to these values, so they must not change.
''' </summary>
<ComClass(GiftCertificate.ClassId, GiftCertificate.InterfaceId, GiftCertificate.EventsId)> _
Public Class GiftCertificate
    Inherits BaseObject

#Region " GUIDs "

    Public Const ClassId As String = "9D52174A-7B66-44a8-BAD0-138775787E8C"
    Public Const InterfaceId As String = "F4914BE6-FE66-4d99-9B5B-D82F1B67E7CE"
    Public Const EventsId As String = "1AFB462D-9ED8-433b-80E4-62F752C9FD76"

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' The empty-string initializer means GiftCertificateNumber does not return Nothing on a new
    ''' object; notesValue has no initializer and stays Nothing until Load or Notes assigns it.
    ''' </summary>
    Protected giftCertificateNumberValue As String = ""
    Protected purchasedForClientIdValue As Integer
    Protected purchasedByClientIdValue As Integer
    Protected employeeIdValue As Integer
    Protected giftTypeIdValue As Integer
    Protected priceValue As Decimal
    Protected originAmountValue As Decimal
    Protected amountLeftValue As Decimal
    Protected tipAmountValue As Decimal
    Protected tipRemainingValue As Decimal
    Protected validFromValue As Date
    Protected expirationValue As Date
    Protected referralIdValue As Integer
    Protected gifCardValue As Boolean
    Protected notesValue As String

#End Region

#Region " Properties "

    <Description("The Id of the Gift Certificate.")> _
    Public Overloads Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Assigning an Id to an object in the Delete state throws ObjectDeletedException
            ' before the base Id is touched.
            If objectStateValue = Enums.ObjectState.Delete Then
                Throw New Exceptions.ObjectDeletedException("")
            Else
                MyBase.Id = 0
            End If
        End Set
    End Property

    <Description("The date the gift certificate was deleted from elvetia.")> _
    Public Overloads Overrides Property DateDeleted() As Date
        Get
            Return MyBase.DateDeleted()
        End Get
        Set(ByVal Value As Date)
           ' Passes straight to the base property; unlike the setters in the second Properties
           ' region, it does not move the object from Unchange to Change.
           MyBase.DateDeleted=Value
        End Set
    End Property


    Public Overloads Overrides ReadOnly Property GlobalId() As Integer
        Get
            Return MyBase.GlobalId()
        End Get
    End Property

    <Description("The current ObjectState of the gift certificate.")> _
    Public Overloads Overrides Property ObjectState() As Elvetia.SDK.Objects.Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Elvetia.SDK.Objects.Enums.ObjectState)
            objectStateValue = Enums.ObjectState.Add
        End Set
    End Property
#End Region

#Region " Methods "

    <Description("Deletes the gift certificate and set datedeleted to today.")> _
    Public Overloads Overrides Sub Delete()
        ' Adds nothing to BaseObject.Delete; no field declared in this class is touched here.
        MyBase.Delete()

    End Sub

    <Description("Reads the values from the datarow and initialize the gift certificate with them.")> _
    Public Overloads Overrides Sub Load(ByVal row As DataRow)
        ' Every column is converted with CType, so a DBNull in any of them raises
        ' InvalidCastException. strName and Memo are trimmed, so surrounding spaces stored in the
        ' table never reach GiftCertificateNumber or Notes.
        giftCertificateNumberValue = CType(row("strName"), String).Trim()
        purchasedForClientIdValue = CType(row("iiClientId"), Integer)
        ' This column name comes from Connection.Fields rather than a literal, and Populate uses
        ' the same constant, so both follow it together.
        purchasedByClientIdValue = CType(row(Connection.Fields.iPurchasedByClientId), Integer)
        giftTypeIdValue = CType(row("iiGiftCertTypeId"), Integer)
        employeeIdValue = CType(row("iiemployeeId"), Integer)
        priceValue = CType(row("mPrice"), Decimal)
        originAmountValue = CType(row("mOrginalAmt"), Decimal)
        amountLeftValue = CType(row("mAmountLeft"), Decimal)
        tipAmountValue = CType(row("mtip"), Decimal)
        tipRemainingValue = CType(row("mtipRemaining"), Decimal)
        ' Both dates go through ProcessDate here and again in the ValidFrom and Expiration getters
        ' and setters, so every path into or out of these fields applies it.
        validFromValue = ProcessDate(CType(row("dateValidFrom"), Date))
        expirationValue = ProcessDate(CType(row("dateExpiration"), Date))
        referralIdValue = CType(row("iiReferralTypeId"), Integer)
        gifCardValue = CType(row("bGiftCert"), Boolean)
        notesValue = CType(row("Memo"), String).Trim()

        ' The base class reads its own columns only after every field of this class has been
        ' filled from the same row.
        MyBase.Load(row)

    End Sub

    <Description("Populates the datarow with the current gift certificate values.")> _
    Public Overloads Overrides Sub Populate(ByVal row As DataRow)

        ' Writes the same columns Load reads, so Load followed by Populate on a row carries each
        ' value back, apart from the trimming and ProcessDate handling applied on the way in.
        row("strName") = GiftCertificateNumber
        ' Writes the field where the other lines use properties; PurchasedForClientId returns this
        ' same field, so the value written is identical.
        row("iiClientId") = purchasedForClientIdValue
        row(Connection.Fields.iPurchasedByClientId) = PurchasedByClientId
        row("iiemployeeId") = EmployeeId
        row("mPrice") = Price
        row("mOrginalAmt") = OriginAmount
        row("mAmountLeft") = AmountLeft
        row("mtip") = TipAmount
        row("mtipRemaining") = TipRemaining
        ' The ValidFrom and Expiration getters pass the stored dates through ProcessDate once more
        ' on the way out.
        row("dateValidFrom") = ValidFrom
        row("dateExpiration") = Expiration
        row("iiReferralTypeId") = ReferralId
        row("bGiftCert") = GifCard
        ' The column order differs from Load, but each write addresses its column by name, so the
        ' order has no effect.
        row("iiGiftCertTypeId") = GiftTypeId
        row("Memo") = Notes

        ' The base class writes its columns after this class's columns, in the same order as Load.
        MyBase.Populate(row)

    End Sub
#End Region

#Region " Properties "
    <Description("Gift certificate number.")> _
    Public Property GiftCertificateNumber() As String
     Get
      Return giftCertificateNumberValue
     End Get
     Set(ByVal Value As String)

      ' Only Unchange is moved to Change; an object in any other state, such as Add, keeps that
      ' state. The state changes even when Value equals the stored value.
      If objectStateValue = Enums.ObjectState.Unchange Then
       objectStateValue = Enums.ObjectState.Change
      End If

      giftCertificateNumberValue = Value

     End Set
    End Property

    <Description("Purchased For Client Id. Foreign key to Clients iId.")> _
    Public Property PurchasedForClientId() As Integer

        Get
            Return purchasedForClientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            purchasedForClientIdValue = Value

        End Set
    End Property

    <Description("Purchased By Client Id. Foreign key to Clients iId.")> _
    Public Property PurchasedByClientId() As Integer
        Get

            Return purchasedByClientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            purchasedByClientIdValue = Value

        End Set
    End Property

    <Description("Id of Employee who sold the gift certificate. Foreign key to Employee iId.")> _
    Public Property EmployeeId() As Integer
        Get

            Return employeeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            employeeIdValue = Value

        End Set
    End Property


    ''' <summary>
    ''' ChrW(160) places a non-breaking space between the two sentences of the description.
    ''' </summary>
    <Description("Gift Certificate Type Id." & ChrW(160) & "Foreign key to Gift Certificate Types iId.")> _
     Public Property GiftTypeId() As Integer
        Get

            Return giftTypeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            giftTypeIdValue = Value

        End Set
    End Property

    <Description("Gift certificate price.")> _
    Public Property Price() As Decimal
        Get

            Return priceValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            priceValue = Value

        End Set
    End Property

    <Description("Original value of gift certificate.")> _
    Public Property OriginAmount() As Decimal
        Get
            Return originAmountValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            originAmountValue = Value
        End Set
    End Property


    <Description("Original value of gift certificate.")> _
    Public Property AmountLeft() As Decimal
        Get

            Return amountLeftValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            amountLeftValue = Value

        End Set
    End Property


    <Description("Original tip value on gift certificate.")> _
    Public Property TipAmount() As Decimal
        Get

            Return tipAmountValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            tipAmountValue = Value

        End Set
    End Property

    <Description("Tip amount remaining on gift certificate.")> _
    Public Property TipRemaining() As Decimal
        Get

            Return tipRemainingValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            tipRemainingValue = Value

        End Set
    End Property


    <Description("The date gift certificate is valid.")> _
         Public Property ValidFrom() As Date
        Get
            ' The value is passed through ProcessDate both when it is stored and when it is read.
            Return ProcessDate(validFromValue)
        End Get
        Set(ByVal Value As Date)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            validFromValue = ProcessDate(Value)
        End Set
    End Property

    <Description("Gift certificate expiration date.")> _
    Public Property Expiration() As Date
        Get
            Return ProcessDate(expirationValue)
        End Get
        Set(ByVal Value As Date)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            expirationValue = ProcessDate(Value)

        End Set
    End Property

    <Description("Referral Type Id of how client heard about the gift certificate." & ChrW(160) & " Foreign key to Referrals Type iId.")> _
    Public Property ReferralId() As Integer
        Get

            Return referralIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            referralIdValue = Value

        End Set
    End Property

    <Description("Indicates whether the gift certificate is a gift card.")> _
    Public Property GifCard() As Boolean
        Get

            ' Load and Populate store this flag in the bGiftCert column.
            Return gifCardValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            gifCardValue = Value

        End Set
    End Property

    <Description("The Notes for the Gift Certificate .")> _
    Public Property Notes() As String
     Get
      Return notesValue
     End Get
     Set(ByVal Value As String)
      If objectStateValue = Enums.ObjectState.Unchange Then
       objectStateValue = Enums.ObjectState.Change
      End If
      ' Unlike Load, the setter does not trim, so a value with surrounding spaces reaches Populate
      ' unchanged.
      notesValue = Value
     End Set
    End Property

#End Region

End Class
