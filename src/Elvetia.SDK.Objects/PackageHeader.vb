' PackageHeader carries one client package or series record between a DataRow and typed
' properties, and PackageHeaderCollection is a typed list of such headers. Load copies the package
' columns from a row into the backing fields and then lets BaseObject read its shared columns.
' Populate writes the same columns back through the properties. Each package property setter moves
' a loaded record from Unchange to Change, which is how edits are tracked between Load and
' Populate. Child PackageDetail records are kept in a separate collection that LoadDetails fills
' from a DataTable, one detail per row.
Option Strict On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Elvetia.SDK.Objects.Exceptions
Imports Elvetia.SDK.Connection

#Region "================================ PackageHeader Class Definition ================================"

#Region "Description"
''' <summary>
''' PackageHeader Class Definition.
''' </summary>
''' <remarks>
''' Description:<br></br>
''' An collection of package details pertaining to clients packages.<br></br>
''' <br></br>
''' How to use:<example>
''' ' The following code instansiates a new PackageHeader and sets a few properties.
'''Dim newPackageHeader as new PackageHeader
'''newPackageHeader.PackageId = 0 ' Pre-Defined Package Definition Id.  Foreign key to Package Definition iId. (OPTIONAL)
'''newPackageHeader.Amount = 0.00 ' Package Amount
'''newPackageHeader.ValidFrom = System.DateTime ' The date Package is valid
'''newPackageHeader.Expiration = System.DateTime ' Package Expiration Date
'''newPackageHeader.EmployeeId = 0 ' Id of Employee who sold the package. Foreign key to Employee iId
'''newPackageHeader.PurchasedForClientId = 0 ' Purchased For Client Id. Foreign key to Clients iId.
'''newPackageHeader.PurchasedByClientId = 0 ' Purchased By Client Id. Foreign key to Clients iId.
'''newPackageHeader.PackageNumber = "" ' Package Number. If empty the system will assign a package/series number.
'''newPackageHeader.IsSeries = True|False ' Indicates whether the package/series record is a series.
'''newPackageHeader.TipAmount = 0.00 ' Package Tip Amount
'''newPackageHeader.TipRemaining = 0.00 ' Tip remaining on package/series
'''newPackageHeader.PackageValue = 0.00 ' Package/Series Value
'''newPackageHeader.HouseChargeAmount = 0.00 ' House Charge Amount
'''newPackageHeader.ReferralId = 0 ' Referral Type Id of how client heard about the Package.  Foreign key to Referrals Type iId.
'''</example></remarks>
#End Region

''' <summary>
''' The ComClass attribute exposes the class to COM under the three identifiers declared below, so
''' COM clients bind to those exact values rather than to the .NET type name.
''' </summary>
<ComClass(PackageHeader.ClassId, PackageHeader.InterfaceId, PackageHeader.EventsId)> _
Public Class PackageHeader
    Inherits Objects.BaseObject

#Region "Com Registration"
    Public Const ClassId As String = "7766E988-7B91-4df3-9951-FBC1D78FE7CE"
    Public Const InterfaceId As String = "4D140988-E6B7-426a-8145-2D8BA8DEE3A2"
    Public Const EventsId As String = "2E11FBCB-712B-4b50-86FE-7BCAC5473E3A"
#End Region

#Region "Variable Declarations"
    ''' <summary>
    ''' The backing fields are Protected, so a subclass can assign them directly; doing so skips the
    ''' Unchange to Change step that the public setters perform.
    ''' </summary>
    Protected packageIdValue As Integer
    Protected amountValue As Decimal
    Protected validFromValue As Date
    Protected expirationValue As Date
    Protected employeeIdValue As Integer
    Protected purchasedForClientIdValue As Integer
    Protected purchasedByClientIdValue As Integer
    ''' <summary>
    ''' Starting as an empty string means PackageNumber never returns Nothing before Load runs or a
    ''' value is assigned.
    ''' </summary>
    Protected packageNumberValue As String = ""
    Protected isSeriesValue As Boolean
    Protected tipAmountValue As Decimal
    Protected tipRemainingValue As Decimal
    Protected packageValueValue As Decimal
    Protected houseChargeAmountValue As Decimal
    Protected referralIdValue As Integer
    ''' <summary>
    ''' Each new header gets its own empty detail collection, so LoadDetails and callers can add
    ''' details without checking for Nothing first.
    ''' </summary>
    Protected packageDetailsValue As PackageDetailCollection = New PackageDetailCollection()
#End Region
#Region "Constructor"
    ''' <summary>
    ''' PackageHeader class constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Properties"
    <Description("The Id of the Package.")> _
    Public Overloads Overrides Property Id() As Integer
        Get
            objectDeleter(objectStateValue)
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Assigning an Id to a record whose state is already Delete raises
            ' ObjectDeletedException instead of reaching the base class.
            If objectStateValue = Enums.ObjectState.Delete Then
                Throw New ObjectDeletedException("")
            Else
                MyBase.Id = 0
            End If
        End Set
    End Property
    ''' <summary>
    ''' DateDeleted and GlobalId only forward to BaseObject and hold no state of their own in this
    ''' class.
    ''' </summary>
    <Description("The date the Package was deleted from elvetia.")> _
    Public Overloads Overrides Property DateDeleted() As Date
        Get
            Return MyBase.DateDeleted
        End Get
        Set(ByVal Value As Date)
            MyBase.DateDeleted = Value
        End Set
    End Property
    Public Overloads Overrides ReadOnly Property GlobalId() As Integer
        Get
            Return MyBase.GlobalId
        End Get
    End Property
    <Description("The current ObjectState of the Package.")> _
    Public Overloads Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            MyBase.ObjectState = Enums.ObjectState.Add
        End Set
    End Property
#End Region
#Region "Methods"

    ''' <summary>
    ''' Deletes the PackageHeader and set datedeleted to today.
    ''' </summary>
    <Description("Deletes the Package and set datedeleted to today.")> _
    Public Overrides Sub Delete()
        ' All delete behaviour lives in BaseObject.Delete; this override adds nothing before or
        ' after it.
        MyBase.Delete()
    End Sub


    ''' <summary>
    ''' Reads the values from the datarow and initialize the PackageHeader with them.
    ''' </summary>
    ''' <param name="row">Reference to a datarow.</param>
    <Description("Reads the values from the datarow and initialize the Package with them.")> _
    Public Overrides Sub Load(ByVal row As DataRow)

        ' Every column is cast with CType, so a DBNull or a wrongly typed value raises
        ' InvalidCastException partway through, after the fields read before it have already been
        ' overwritten.
        Me.packageIdValue = CType(row(Fields.iPackageId), Integer)
        Me.amountValue = CType(row(Fields.mAmount_), Decimal)
        ' Both dates pass through ProcessDate here and again in the ValidFrom and Expiration
        ' accessors, so stored fields and returned values follow the same rule.
        Me.validFromValue = ProcessDate(CType(row(Fields.dValidFrom), Date))
        Me.expirationValue = ProcessDate(CType(row(Fields.dExpiration), Date))
        Me.employeeIdValue = CType(row(Fields.iEmployeeId), Integer)
        Me.purchasedForClientIdValue = CType(row(Fields.iPurchasedForClientId), Integer)
        Me.purchasedByClientIdValue = CType(row(Fields.iPurchasedByClientId), Integer)
        ' Trimming removes padding from fixed-width text columns, so the package number compares
        ' and prints without trailing spaces, and Populate later writes the trimmed value back.
        Me.packageNumberValue = CStr(row(Fields.sPackageNumber)).Trim()
        Me.isSeriesValue = CType(row(Fields.bIsSeries), Boolean)
        Me.tipAmountValue = CType(row(Fields.mTipAmount_), Decimal)
        Me.tipRemainingValue = CType(row(Fields.mTipRemaining), Decimal)
        Me.packageValueValue = CType(row(Fields.mPackageValue), Decimal)
        Me.houseChargeAmountValue = CType(row(Fields.mHouseChargeAmount_), Decimal)
        Me.referralIdValue = CType(row(Fields.iReferralId), Integer)

        ' Load assigns the fields directly rather than through the setters, so loading alone never
        ' changes objectStateValue; the base class then reads its own shared columns from the same
        ' row.
        MyBase.Load(row)
    End Sub

    ''' <summary>
    ''' Populates the datarow with the current PackageHeader values.
    ''' </summary>
    ''' <param name="row">Reference to a datarow.</param>
    <Description("Populates the datarow with the current Package values.")> _
    Public Overrides Sub Populate(ByVal row As DataRow)

        ' Populate mirrors Load column for column under the same Fields names, so a new column
        ' must be added to both methods. The values are read through the properties, so the dates
        ' pass through ProcessDate on the way out as well.
        row(Fields.iPackageId) = Me.PackageId
        row(Fields.mAmount_) = Me.Amount
        row(Fields.dValidFrom) = Me.ValidFrom
        row(Fields.dExpiration) = Me.Expiration
        row(Fields.iEmployeeId) = Me.EmployeeId
        row(Fields.iPurchasedForClientId) = Me.purchasedForClientIdValue
        row(Fields.iPurchasedByClientId) = Me.PurchasedByClientId
        row(Fields.sPackageNumber) = Me.PackageNumber
        row(Fields.bIsSeries) = Me.IsSeries
        row(Fields.mTipAmount_) = Me.TipAmount
        row(Fields.mTipRemaining) = Me.TipRemaining
        row(Fields.mPackageValue) = Me.PackageValue
        row(Fields.mHouseChargeAmount_) = Me.HouseChargeAmount
        row(Fields.iReferralId) = Me.ReferralId

        ' The base class fills its shared columns after the package columns, in the same order
        ' Load uses.
        MyBase.Populate(row)
    End Sub

    ''' <summary>
    ''' Populates the Package Details Collection.
    ''' </summary>
    ''' <param name="dtData">Datatable</param>
    <Description("Populates the Package Details Collection.")> _
    Public Overloads Sub LoadDetails(ByVal dtData As DataTable)
        ' Rows are turned into PackageDetail objects in table order and appended. An empty table
        ' adds nothing, and calling this twice with the same table leaves every detail in the
        ' collection twice, because existing entries are never cleared.
        For Each dtRow As DataRow In dtData.Rows
            Dim newDetail As New PackageDetail
            newDetail.Load(dtRow)
            ' Adding through the property means a collection assigned with the PackageDetails
            ' setter receives the rows; if that collection was set to Nothing, this line raises
            ' NullReferenceException.
            Me.PackageDetails.Add(newDetail)
        Next
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Replacing the collection does not touch objectStateValue, so swapping the details leaves the
    ''' header's own state as it was.
    ''' </summary>
    <Description("List of Package details for this Package.")> _
    Public Property PackageDetails() As PackageDetailCollection
        Get
            Return Me.packageDetailsValue
        End Get
        Set(ByVal Value As PackageDetailCollection)
            Me.packageDetailsValue = Value
        End Set
    End Property
    <Description("Pre-Defined Package Definition Id." & ChrW(160) & " Foreign key to Package Definition iId. (OPTIONAL).")> _
    Public Property PackageId() As Integer
        Get
            Return Me.packageIdValue
        End Get
        Set(ByVal Value As Integer)
            ' Only Unchange is promoted; Add and Delete are left alone, so a new record stays Add
            ' and a deleted one stays Delete. For example, a loaded header in Unchange that gets
            ' Amount = 25 moves to Change, and further sets leave it at Change. No comparison with
            ' the old value is made, so assigning the same value still marks the record changed.
            ' Every package setter below follows this pattern.
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.packageIdValue = Value
        End Set
    End Property
    <Description("Package Amount.")> _
    Public Property Amount() As Decimal
        Get
            Return Me.amountValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.amountValue = Value
        End Set
    End Property
    <Description("The date Package is valid.")> _
    Public Property ValidFrom() As Date
        Get
            ' The getter runs ProcessDate again even though the setter and Load already stored a
            ' processed value, so a value written straight to the Protected field is still
            ' processed when read.
            Return ProcessDate(Me.validFromValue)
        End Get
        Set(ByVal Value As Date)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.validFromValue = ProcessDate(Value)
        End Set
    End Property
    <Description("Package Expiration Date.")> _
    Public Property Expiration() As Date
        Get
            Return ProcessDate(Me.expirationValue)
        End Get
        Set(ByVal Value As Date)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.expirationValue = ProcessDate(Value)
        End Set
    End Property
    <Description("Id of Employee who sold the package. Foreign key to Employee iId.")> _
    Public Property EmployeeId() As Integer
        Get
            Return Me.employeeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.employeeIdValue = Value
        End Set
    End Property
    <Description("Purchased For Client Id. Foreign key to Clients iId.")> _
    Public Property PurchasedForClientId() As Integer
        Get
            Return Me.purchasedForClientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.purchasedForClientIdValue = Value
        End Set
    End Property
    <Description("Purchased By Client Id. Foreign key to Clients iId.")> _
    Public Property PurchasedByClientId() As Integer
        Get
            Return Me.purchasedByClientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.purchasedByClientIdValue = Value
        End Set
    End Property
    <Description("Package Number. If empty the system will assign a package/series number.")> _
    Public Property PackageNumber() As String
        Get
            Return Me.packageNumberValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            ' Unlike Load, the setter does not trim, so a number assigned here with surrounding
            ' spaces is kept and written by Populate exactly as given.
            Me.packageNumberValue = Value
        End Set
    End Property
    <Description("Indicates whether the package/series record is a series.")> _
    Public Property IsSeries() As Boolean
        Get
            Return Me.isSeriesValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.isSeriesValue = Value
        End Set
    End Property
    <Description("Package Tip Amount.")> _
    Public Property TipAmount() As Decimal
        Get
            Return Me.tipAmountValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.tipAmountValue = Value
        End Set
    End Property
    <Description("Tip remaining on package/series.")> _
    Public Property TipRemaining() As Decimal
        Get
            Return Me.tipRemainingValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.tipRemainingValue = Value
        End Set
    End Property
    <Description("Package/Series Value.")> _
    Public Property PackageValue() As Decimal
        Get
            Return Me.packageValueValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.packageValueValue = Value
        End Set
    End Property
    <Description("House Charge Amount.")> _
    Public Property HouseChargeAmount() As Decimal
        Get
            Return Me.houseChargeAmountValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.houseChargeAmountValue = Value
        End Set
    End Property
    <Description("Referral Type Id of how client heard about the Package." & ChrW(160) & " Foreign key to Referrals Type iId.")> _
    Public Property ReferralId() As Integer
        Get
            Return Me.referralIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.referralIdValue = Value
        End Set
    End Property
#End Region
End Class

#End Region

#Region "================================ PackageHeaderCollection Class Definition ================================"

''' <summary>
''' Inheriting CollectionBase provides Count, Clear and enumeration, while the members below
''' restrict additions and reads to PackageHeader instances.
''' </summary>
<ComClass(PackageHeaderCollection.ClassId, PackageHeaderCollection.InterfaceId, PackageHeaderCollection.EventsId)> _
Public Class PackageHeaderCollection
    Inherits CollectionBase

#Region "Com Registration"
    Public Const ClassId As String = "0DA13411-8133-4680-BA42-AA19F0474D06"
    Public Const InterfaceId As String = "F70B9005-CE56-4190-AB82-F1613458D8AC"
    Public Const EventsId As String = "EAEB3D61-5DB8-4f24-BB54-0C4910BF4967"
#End Region

#Region "Constructor"
    ''' <summary>
    ''' PackageHeaderCollection class constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The cast cannot fail for items added through Add or Insert; an index outside 0 to Count - 1
    ''' raises ArgumentOutOfRangeException from the underlying list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As PackageHeader
        Get
            Return CType(List(index), PackageHeader)
        End Get
    End Property

    ''' <summary>
    ''' ItemsCount returns the same number as the inherited Count.
    ''' </summary>
    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return Count
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' CollectionBase validation rejects Nothing with ArgumentNullException, and duplicates are not
    ''' checked, so the same header instance can be added more than once.
    ''' </summary>
    Public Sub Add(ByVal PackageHeader As PackageHeader)
        List.Add(PackageHeader)
    End Sub

    ''' <summary>
    ''' The index may range from 0 to Count, where Count appends at the end; later items shift up by
    ''' one.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal PackageHeader As PackageHeader)
        List.Insert(index, PackageHeader)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' The range is checked before removing, so a bad index raises ApplicationException instead
        ' of the list's own exception. For example, with Count 3 the index 3 fails the first test
        ' because 3 > 2; on an empty collection Count - 1 is -1, so every index fails.
        If index > Count - 1 Or index < 0 Then
            Throw New ApplicationException("")
        End If
        List.RemoveAt(index)
    End Sub
#End Region
End Class

#End Region
