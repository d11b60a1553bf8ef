' Product keeps one inventory item's fields in memory and moves them between that memory and a
' DataRow. Load reads each column through the matching property setter and then passes the row to
' the base class. Populate writes each property back, adds a computed markup column, and then
' calls the base Populate. Every setter in the Public Properties region follows one rule: if the
' inherited objectStateValue is Unchange, it becomes Change, so any edit marks the object as
' modified, including edits made by Load. Every column name comes from StringTable.Decode, and
' Load and Populate must use the same name for a column for a round trip to work.
Option Explicit On
Imports System.ComponentModel

''' <summary>
''' The three GUIDs given to ComClass are repeated in the ClassId, InterfaceId and EventsId
''' constants below, and the two copies have to stay in step. Changing them gives COM clients a
''' different class, interface and event identity.
''' </summary>
<ComClass("304C0274-D33E-4665-90CD-DEDD4C8B288E", "C8E9F8CB-D6B8-4c43-97F5-2F3C7D970157", "6D2EFA77-35BC-4c5d-B6C1-40EC1BC2C2D5")> _
Public Class Product
    Inherits BaseObject

#Region " Fields "
    ''' <summary>
    ''' These match the ComClass arguments character for character, including the lower-case letters
    ''' in the last two values.
    ''' </summary>
    Public Const ClassId As String = "304C0274-D33E-4665-90CD-DEDD4C8B288E"
    Public Const InterfaceId As String = "C8E9F8CB-D6B8-4c43-97F5-2F3C7D970157"
    Public Const EventsId As String = "6D2EFA77-35BC-4c5d-B6C1-40EC1BC2C2D5"

    ''' <summary>
    ''' String fields start as String.Empty rather than Nothing, so a product that was never loaded
    ''' still returns a string from its getters. Date fields start at the Date default, and numeric
    ''' fields start at zero.
    ''' </summary>
    Protected productCodeValue As String = String.Empty
    Protected distributorCodeValue As String = String.Empty
    ''' <summary>
    ''' Until it is set or loaded, this holds the enum's zero value. The ProductType setter would
    ''' reject that value unless zero is ProfessionSupply or Retail.
    ''' </summary>
    Protected productTypeValue As Enums.ProductType
    Protected productClassIdValue As Integer
    Protected upcCodeValue As String = String.Empty
    Protected isMultiProductPackageValue As Boolean
    Protected manufacturerIdValue As Integer
    Protected distributorIdValue As Integer
    Protected descriptionValue As String = String.Empty
    Protected sizeValue As String = String.Empty
    Protected wholeSalePriceValue As Decimal
    Protected retailPriceValue As Decimal
    Protected employeeCostValue As Decimal
    Protected onHandCountValue As Integer
    Protected orderPointValue As Integer
    Protected modelQtyValue As Integer
    Protected orderInMultiplesOfQtyValue As Integer
    Protected preTaxedValue As Boolean
    ''' <summary>
    ''' Date fields are returned only through ProcessDate in their getters, and setters store
    ''' ProcessDate's result. Whatever ProcessDate does to a Date is therefore also applied to the
    ''' default Date before a caller sees it.
    ''' </summary>
    Protected lastOrderDateValue As Date
    Protected lastReceivedDateValue As Date
    Protected lastCountDateValue As Date
    Protected lastSaleDateValue As Date
    Protected notesValue As String = String.Empty
    Protected showNotesValue As Boolean
    Protected isOnSaleValue As Boolean
    Protected onSalePriceValue As Decimal
    Protected onSaleStartDateValue As Date
    Protected onSaleEndDateValue As Date
    Protected dateCreatedValue As Date
    Protected isNonTaxableValue As Boolean
    Protected ignoreDiscountsValue As Boolean
    Protected isDiscontinuedValue As Boolean
    ''' <summary>
    ''' Short is narrower than the Integer used for the other counts, and the narrower range matters
    ''' when Load converts the stored value.
    ''' </summary>
    Protected performEveryXWeeksValue As Short
    Protected preLabaledFlagValue As Boolean
    Protected hasCommissionOverrideValue As Boolean
    Protected commissionOverrideAmountValue As Decimal
    Protected commissionOverrideTypeValue As String = String.Empty
    Protected spiffAmountValue As Decimal
    Protected spiffTypeValue As String = String.Empty
    Protected spiffStartDateValue As Date
    Protected spiffEndDateValue As Date
    Protected quantityInCaseValue As Integer
    Protected allowPointsValue As Boolean

#End Region

#Region " Overridden Properties "

    ''' <summary>
    ''' These overrides add a Description attribute and forward to MyBase with no other logic.
    ''' Unlike the setters in the Public Properties region, they do not touch objectStateValue in
    ''' this class.
    ''' </summary>
    <Description("The Id of the Product.")> Public Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            MyBase.Id = Value
        End Set
    End Property
    <Description("The date when the product was deleted from elvetia.")> Public Overrides Property DateDeleted() As Date
        Get
            Return MyBase.DateDeleted
        End Get
        Set(ByVal Value As Date)
            MyBase.DateDeleted = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only with no Description attribute; it returns the base value unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property GlobalId() As Integer
        Get
            Return MyBase.GlobalId
        End Get
    End Property
    ''' <summary>
    ''' Writes go straight to the base class. The property setters further down only ever move the
    ''' state from Unchange to Change, so any other state is assigned here or in base-class code.
    ''' </summary>
    <Description("The current ObjectState for the product.")> Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            MyBase.ObjectState = Value
        End Set
    End Property

#End Region

#Region " [Friend] Methods "

    ''' <summary>
    ''' Delete adds nothing of its own; all deletion behaviour comes from the base Delete.
    ''' </summary>
    <Description("Deletes the product and set datedeleted to today.")> Public Overrides Sub Delete()
        MyBase.Delete()
    End Sub
    ''' <summary>
    ''' Each column is converted with CType, so a DBNull in any column throws InvalidCastException
    ''' and leaves the product partly filled with the columns read before it. Values go through the
    ''' property setters rather than the fields. As a result, ProductCode is upper-cased and cut to
    ''' ten characters, ProductType is validated, and an Unchange object switches to Change as soon
    ''' as the first setter runs.
    ''' </summary>
    <Description("Reads the values from the datarow and initialize the product with them.")> Public Overrides Sub Load(ByVal row As DataRow)

        ' String columns are trimmed before the setter sees them. The ProductCode setter then
        ' upper-cases and truncates the value as well.
        Me.ProductCode = CType(row(StringTable.Decode("ᓌᓌᓘᓍᓎ")), String).Trim()
        Me.DistributorCode = CType(row(StringTable.Decode("ᓌᓍᓒᓜᓝᓌᓘᓍᓎ")), String).Trim()
        ' CType accepts any number for the enum, but the ProductType setter throws
        ' InvalidValueException for anything other than ProfessionSupply or Retail. That exception
        ' stops Load part way, after the two code columns have already been assigned.
        Me.ProductType = CType(row(StringTable.Decode("ᓗᓙᓛᓘᓍᓝᓢᓙᓎ")), Enums.ProductType)
        Me.ProductClassId = CType(row(StringTable.Decode("ᓒᓌᓕᓊᓜᓜᓒᓍ")), Integer)
        Me.UpcCode = CType(row(StringTable.Decode("ᓌᓞᓙᓌᓌᓘᓍᓎ")), String).Trim()
        Me.IsMultiProductPackage = CType(row(StringTable.Decode("ᓕᓖᓞᓕᓝᓒ")), Boolean)
        Me.ManufacturerId = CType(row(StringTable.Decode("ᓒᓖᓊᓗᓞᓏᓒᓍ")), Integer)
        Me.DistributorId = CType(row(StringTable.Decode("ᓒᓍᓒᓜᓝᓛᓒᓋᓒᓍ")), Integer)
        Me.Description = CType(row(StringTable.Decode("ᓌᓍᓎᓜᓌᓛᓒᓙᓝ")), String).Trim()
        Me.Size = CType(row(StringTable.Decode("ᓌᓜᓒᓣᓎ")), String).Trim()
        Me.WholeSalePrice = CType(row(StringTable.Decode("ᓗᓠᓑᓘᓕᓎᓜᓊᓕᓎ")), Decimal)
        Me.RetailPrice = CType(row(StringTable.Decode("ᓗᓛᓎᓝᓊᓒᓕ")), Decimal)
        Me.EmployeeCost = CType(row(StringTable.Decode("ᓗᓎᓖᓙᓌᓘᓜᓝ")), Decimal)
        Me.OnHandCount = CType(row(StringTable.Decode("ᓗᓘᓗᓑᓊᓗᓍ")), Integer)
        Me.OrderPoint = CType(row(StringTable.Decode("ᓗᓘᓛᓍᓎᓛᓏᓕᓊᓐ")), Integer)
        Me.ModelQty = CType(row(StringTable.Decode("ᓗᓖᓘᓍᓎᓕᓚᓝᓢ")), Integer)
        Me.OrderInMultiplesOfQty = CType(row(StringTable.Decode("ᓗᓘᓛᓍᓎᓛᓖᓞᓕᓝᓒᓙᓕᓒᓎᓛ")), Integer)
        Me.PreTaxed = CType(row(StringTable.Decode("ᓕᓙᓛᓎᓝᓊᓡᓎᓍ")), Boolean)
        ' Each date passes through ProcessDate here, again inside the setter, and again whenever
        ' the getter is read.
        Me.LastOrderDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓕᓊᓜᓝᓘᓛᓍᓎᓛ")), Date))
        Me.LastReceivedDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓕᓊᓜᓝᓛᓎᓌᓟ")), Date))
        Me.LastCountDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓕᓊᓜᓝᓌᓘᓞᓗᓝ")), Date))
        Me.LastSaleDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓕᓊᓜᓝᓜᓊᓕᓎ")), Date))
        Me.Notes = CType(row(StringTable.Decode("ᓖᓗᓘᓝᓎᓜ")), String).Trim()
        Me.ShowNotes = CType(row(StringTable.Decode("ᓕᓜᓑᓘᓠᓗᓘᓝᓎᓜ")), Boolean)
        Me.IsOnSale = CType(row(StringTable.Decode("ᓕᓜᓊᓕᓎ")), Boolean)
        Me.OnSalePrice = CType(row(StringTable.Decode("ᓗᓜᓊᓕᓎᓙᓛᓒᓌᓎ")), Decimal)
        Me.OnSaleStartDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓜᓊᓕᓎᓜᓝᓊᓛᓝ")), Date))
        Me.OnSaleEndDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓜᓊᓕᓎᓎᓗᓍ")), Date))
        Me.DateCreated = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓌᓛᓎᓊᓝᓎᓍ")), Date))
        Me.IsNonTaxable = CType(row(StringTable.Decode("ᓕᓗᓘᓗᓝᓊᓡᓊᓋᓕᓎ")), Boolean)
        Me.IgnoreDiscounts = CType(row(StringTable.Decode("ᓕᓒᓐᓗᓘᓛᓎᓍᓒᓜ")), Boolean)
        Me.IsDiscontinued = CType(row(StringTable.Decode("ᓕᓍᓒᓜᓌᓘ")), Boolean)
        ' CType to Short throws OverflowException for a stored value outside -32768 to 32767,
        ' which stops Load at this column.
        Me.PerformEveryXWeeks = CType(row(StringTable.Decode("ᓗᓗᓎᓡᓝᓝᓒᓖᓎ")), Short)
        Me.PreLabaledFlag = CType(row(StringTable.Decode("ᓕᓙᓛᓎᓕᓊᓋᓎᓕᓎᓍ")), Boolean)
        Me.HasCommissionOverride = CType(row(StringTable.Decode("ᓕᓘᓟᓎᓛᓛᓒᓍᓎ")), Boolean)
        Me.CommissionOverrideAmount = CType(row(StringTable.Decode("ᓗᓘᓟᓎᓛᓛᓒᓍᓎᓊᓖᓘᓞᓗᓝ")), Decimal)
        Me.CommissionOverrideType = CType(row(StringTable.Decode("ᓌᓌᓘᓖᓖᓝᓢᓙᓎ")), String).Trim()
        Me.SpiffAmount = CType(row(StringTable.Decode("ᓗᓜᓙᓒᓏᓏ")), Decimal)
        Me.SpiffType = CType(row(StringTable.Decode("ᓌᓜᓙᓒᓏᓏᓝᓢᓙᓎ")), String).Trim()
        Me.SpiffStartDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓜᓙᓒᓏᓏᓜᓝᓊᓛᓝ")), Date))
        Me.SpiffEndDate = Me.ProcessDate(CType(row(StringTable.Decode("ᓍᓜᓙᓒᓏᓏᓎᓗᓍ")), Date))
        Me.QuantityInCase = CType(row(StringTable.Decode("ᓗᓌᓊᓜᓎᓚᓝᓢ")), Integer)
        ' This is the last derived column; every derived property has been assigned before the
        ' base class sees the row.
        Me.AllowPoints = CType(row(StringTable.Decode("ᓕᓊᓕᓕᓘᓠᓙᓘᓒᓗᓝᓜ")), Boolean)

        ' The base Load runs after all derived setters. Whatever it assigns to Id, state or
        ' deletion date comes last, and the setters above do not overwrite it.
        MyBase.Load(row)

    End Sub
    ''' <summary>
    ''' Values are read through the getters, so dates go out through ProcessDate and ProductCode
    ''' goes out in its stored upper-cased, ten-character form. The row must already contain every
    ''' column named here, because the DataRow indexer throws ArgumentException for an unknown
    ''' column name.
    ''' </summary>
    <Description("Populates the datarow with the current product values.")> Public Overrides Sub Populate(ByVal row As DataRow)

        ' This column is always written as zero, and Load never reads it back.
        row(StringTable.Decode("ᓒᓕᓘᓌᓊᓝᓒᓘᓗᓒᓍ")) = 0
        row(StringTable.Decode("ᓌᓌᓘᓍᓎ")) = Me.ProductCode
        row(StringTable.Decode("ᓌᓍᓒᓜᓝᓌᓘᓍᓎ")) = Me.DistributorCode
        row(StringTable.Decode("ᓗᓙᓛᓘᓍᓝᓢᓙᓎ")) = Me.ProductType
        row(StringTable.Decode("ᓒᓌᓕᓊᓜᓜᓒᓍ")) = Me.ProductClassId
        row(StringTable.Decode("ᓌᓞᓙᓌᓌᓘᓍᓎ")) = Me.UpcCode
        row(StringTable.Decode("ᓕᓖᓞᓕᓝᓒ")) = Me.IsMultiProductPackage
        row(StringTable.Decode("ᓒᓖᓊᓗᓞᓏᓒᓍ")) = Me.ManufacturerId
        row(StringTable.Decode("ᓒᓍᓒᓜᓝᓛᓒᓋᓒᓍ")) = Me.DistributorId
        row(StringTable.Decode("ᓌᓍᓎᓜᓌᓛᓒᓙᓝ")) = Me.Description
        row(StringTable.Decode("ᓌᓜᓒᓣᓎ")) = Me.Size
        row(StringTable.Decode("ᓗᓠᓑᓘᓕᓎᓜᓊᓕᓎ")) = Me.WholeSalePrice
        row(StringTable.Decode("ᓗᓛᓎᓝᓊᓒᓕ")) = Me.RetailPrice
        ' MarkupPercentage is computed rather than stored, so it is written here but never read by
        ' Load. Editing RetailPrice or WholeSalePrice changes what the next Populate writes to
        ' this column.
        row(StringTable.Decode("ᓗᓖᓊᓛᓔᓞᓙ")) = Me.MarkupPercentage
        row(StringTable.Decode("ᓗᓎᓖᓙᓌᓘᓜᓝ")) = Me.EmployeeCost
        row(StringTable.Decode("ᓗᓘᓗᓑᓊᓗᓍ")) = Me.OnHandCount
        row(StringTable.Decode("ᓗᓘᓛᓍᓎᓛᓏᓕᓊᓐ")) = Me.OrderPoint
        row(StringTable.Decode("ᓗᓖᓘᓍᓎᓕᓚᓝᓢ")) = Me.ModelQty
        row(StringTable.Decode("ᓗᓘᓛᓍᓎᓛᓖᓞᓕᓝᓒᓙᓕᓒᓎᓛ")) = Me.OrderInMultiplesOfQty
        row(StringTable.Decode("ᓕᓙᓛᓎᓝᓊᓡᓎᓍ")) = Me.PreTaxed
        row(StringTable.Decode("ᓍᓕᓊᓜᓝᓘᓛᓍᓎᓛ")) = Me.LastOrderDate
        row(StringTable.Decode("ᓍᓕᓊᓜᓝᓛᓎᓌᓟ")) = Me.LastReceivedDate
        row(StringTable.Decode("ᓍᓕᓊᓜᓝᓌᓘᓞᓗᓝ")) = Me.LastCountDate
        row(StringTable.Decode("ᓍᓕᓊᓜᓝᓜᓊᓕᓎ")) = Me.LastSaleDate
        row(StringTable.Decode("ᓖᓗᓘᓝᓎᓜ")) = Me.Notes
        row(StringTable.Decode("ᓕᓜᓑᓘᓠᓗᓘᓝᓎᓜ")) = Me.ShowNotes
        row(StringTable.Decode("ᓕᓜᓊᓕᓎ")) = Me.IsOnSale
        row(StringTable.Decode("ᓗᓜᓊᓕᓎᓙᓛᓒᓌᓎ")) = Me.OnSalePrice
        row(StringTable.Decode("ᓍᓜᓊᓕᓎᓜᓝᓊᓛᓝ")) = Me.OnSaleStartDate
        row(StringTable.Decode("ᓍᓜᓊᓕᓎᓎᓗᓍ")) = Me.OnSaleEndDate
        row(StringTable.Decode("ᓍᓌᓛᓎᓊᓝᓎᓍ")) = Me.DateCreated
        row(StringTable.Decode("ᓕᓗᓘᓗᓝᓊᓡᓊᓋᓕᓎ")) = Me.IsNonTaxable
        row(StringTable.Decode("ᓕᓒᓐᓗᓘᓛᓎᓍᓒᓜ")) = Me.IgnoreDiscounts
        row(StringTable.Decode("ᓕᓍᓒᓜᓌᓘ")) = Me.IsDiscontinued
        row(StringTable.Decode("ᓗᓗᓎᓡᓝᓝᓒᓖᓎ")) = Me.PerformEveryXWeeks
        row(StringTable.Decode("ᓕᓙᓛᓎᓕᓊᓋᓎᓕᓎᓍ")) = Me.PreLabaledFlag
        row(StringTable.Decode("ᓕᓘᓟᓎᓛᓛᓒᓍᓎ")) = Me.HasCommissionOverride
        row(StringTable.Decode("ᓗᓘᓟᓎᓛᓛᓒᓍᓎᓊᓖᓘᓞᓗᓝ")) = Me.CommissionOverrideAmount
        row(StringTable.Decode("ᓌᓌᓘᓖᓖᓝᓢᓙᓎ")) = Me.CommissionOverrideType
        row(StringTable.Decode("ᓗᓜᓙᓒᓏᓏ")) = Me.SpiffAmount
        row(StringTable.Decode("ᓌᓜᓙᓒᓏᓏᓝᓢᓙᓎ")) = Me.SpiffType
        row(StringTable.Decode("ᓍᓜᓙᓒᓏᓏᓜᓝᓊᓛᓝ")) = Me.SpiffStartDate
        row(StringTable.Decode("ᓍᓜᓙᓒᓏᓏᓎᓗᓍ")) = Me.SpiffEndDate
        row(StringTable.Decode("ᓗᓌᓊᓜᓎᓚᓝᓢ")) = Me.QuantityInCase
        row(StringTable.Decode("ᓕᓊᓕᓕᓘᓠᓙᓘᓒᓗᓝᓜ")) = Me.AllowPoints

        ' The base columns are written last, after all derived columns.
        MyBase.Populate(row)

    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' ProductCode is the only string property whose setter reshapes its input; the other string
    ''' setters store exactly what they receive.
    ''' </summary>
    <Description("Product code")> Public Property ProductCode() As String
        Get
            Return Me.productCodeValue
        End Get
        Set(ByVal Value As String)

            ' No comparison with the old value is made, so assigning the same code again still
            ' marks the object as changed. The state also changes before the conversion on the
            ' next line, which can throw.
            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            ' The value is upper-cased, the decoded suffix is appended, the result is cut to its
            ' first ten characters, and then it is trimmed, so the stored code never exceeds ten
            ' characters. For example, "ab-1234567890" becomes "AB-1234567". A Nothing value
            ' throws NullReferenceException at ToUpper, after the state has already been set to
            ' Change.
            productCodeValue = (Value.ToUpper + StringTable.Decode("ᒉᒉᒉᒉᒉᒉᒉᒉᒉᒉ")).Substring(0, 10).Trim()

        End Set
    End Property
    ''' <summary>
    ''' Stored exactly as given, with no change of case or length; only Load trims it beforehand.
    ''' </summary>
    <Description("The distributors product id.")> Public Property DistributorCode() As String
        Get
            Return Me.distributorCodeValue
        End Get
        Set(ByVal Value As String)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            distributorCodeValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Accepts only two members of Enums.ProductType.
    ''' </summary>
    <Description("Indicates the type of product.")> Public Property ProductType() As Enums.ProductType
        Get
            Return Me.productTypeValue
        End Get
        Set(ByVal Value As Enums.ProductType)

            ' The check runs before the state update, so a rejected value leaves both the stored
            ' type and objectStateValue untouched.
            If Value <> Enums.ProductType.ProfessionSupply AndAlso Value <> Enums.ProductType.Retail Then
                Throw New Exceptions.InvalidValueException(StringTable.Decode("ᒹᓛᓘᓍᓞᓌᓝᒉᒽᓢᓙᓎ"))
            End If
            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            productTypeValue = Value

        End Set
    End Property
    ''' <summary>
    ''' There is no range or existence check; zero is accepted and is also the value before any
    ''' load.
    ''' </summary>
    <Description("Foreign key to PrdSubClass.iId.")> Public Property ProductClassId() As Integer
        Get
            Return Me.productClassIdValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            productClassIdValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Stored verbatim. Populate writes it back exactly as set, so untrimmed text from a caller
    ''' reaches the row untrimmed.
    ''' </summary>
    <Description("Product UPC code.")> Public Property UpcCode() As String
        Get
            Return Me.upcCodeValue
        End Get
        Set(ByVal Value As String)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            upcCodeValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Only a flag; nothing in this class links the product to other products in a package.
    ''' </summary>
    <Description("Indicates whether the product is part of a multi-product package.")> Public Property IsMultiProductPackage() As Boolean
        Get
            Return Me.isMultiProductPackageValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            isMultiProductPackageValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Like the other Id properties, any Integer is accepted without checking that it refers to an
    ''' existing record.
    ''' </summary>
    <Description("Foreign key to Manufact.iId")> Public Property ManufacturerId() As Integer
        Get
            Return Me.manufacturerIdValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            manufacturerIdValue = Value

        End Set
    End Property
    <Description("Foreign key to Distrib.iId")> Public Property DistributorId() As Integer
        Get
            Return Me.distributorIdValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            distributorIdValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Unlike ProductCode, there is no length limit here; a Nothing value is stored and returned as
    ''' Nothing.
    ''' </summary>
    <Description("Displays a written description of the product.")> Public Property Description() As String
        Get
            Return Me.descriptionValue
        End Get
        Set(ByVal Value As String)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            descriptionValue = Value

        End Set
    End Property
    <Description("Indicates the size of the container for the product.")> Public Property Size() As String
        Get
            Return Me.sizeValue
        End Get
        Set(ByVal Value As String)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            sizeValue = Value

        End Set
    End Property
    ''' <summary>
    ''' WholeSalePrice is the divisor in MarkupPercentage. Setting it to zero makes the markup read
    ''' as zero instead of failing.
    ''' </summary>
    <Description("Wholesale cost.")> Public Property WholeSalePrice() As Decimal
        Get
            Return Me.wholeSalePriceValue
        End Get
        Set(ByVal Value As Decimal)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            wholeSalePriceValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Negative or zero prices are accepted. RetailPrice feeds MarkupPercentage together with
    ''' WholeSalePrice.
    ''' </summary>
    <Description("Retail price.")> Public Property RetailPrice() As Decimal
        Get
            Return Me.retailPriceValue
        End Get
        Set(ByVal Value As Decimal)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            retailPriceValue = Value

        End Set
    End Property
    ''' <summary>
    ''' This property has no setter and no field; it is recalculated from the two prices on every
    ''' read.
    ''' </summary>
    <Description("% mark-up over wholesale cost.")> Public ReadOnly Property MarkupPercentage() As Decimal
        Get
            ' A zero wholesale price returns zero early, avoiding a Decimal division by zero that
            ' would otherwise throw DivideByZeroException.
            If Me.WholeSalePrice = Decimal.Zero Then Return Decimal.Zero
            ' Markup is the retail-to-wholesale ratio minus one, as a percentage, rounded to four
            ' places. Wholesale 8 and retail 10 give (1.25 - 1) * 100 = 25.0000. Wholesale 3 and
            ' retail 4 give 33.3333. A retail price below wholesale gives a negative result.
            Return Math.Round(((Me.RetailPrice / Me.WholeSalePrice - 1) * 100), 4)
        End Get
    End Property
    ''' <summary>
    ''' EmployeeCost plays no part in MarkupPercentage, which uses only the wholesale and retail
    ''' prices.
    ''' </summary>
    <Description("Employee cost.")> Public Property EmployeeCost() As Decimal
        Get
            Return Me.employeeCostValue
        End Get
        Set(ByVal Value As Decimal)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            employeeCostValue = Value

        End Set
    End Property
    ''' <summary>
    ''' There is no lower bound, so negative counts are stored as given.
    ''' </summary>
    <Description("Quantity on hand count.")> Public Property OnHandCount() As Integer
        Get
            Return Me.onHandCountValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            onHandCountValue = Value

        End Set
    End Property
    ''' <summary>
    ''' OrderPoint, ModelQty and OrderInMultiplesOfQty are stored independently, and no relation
    ''' between them is checked here.
    ''' </summary>
    <Description("Order point.")> Public Property OrderPoint() As Integer
        Get
            Return Me.orderPointValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            orderPointValue = Value

        End Set
    End Property
    <Description("Model quantity.")> Public Property ModelQty() As Integer
        Get
            Return Me.modelQtyValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            modelQtyValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Zero and negative multiples are accepted, so any code that divides by this value has to
    ''' handle them itself.
    ''' </summary>
    <Description("Order in multiples of X.")> Public Property OrderInMultiplesOfQty() As Integer
        Get
            Return Me.orderInMultiplesOfQtyValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            orderInMultiplesOfQtyValue = Value

        End Set
    End Property
    <Description("Indicates if the product is pre-taxed by the distributor.")> Public Property PreTaxed() As Boolean
        Get
            Return Me.preTaxedValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            preTaxedValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Both directions go through ProcessDate, so reading back a date just set returns
    ''' ProcessDate's result rather than the exact value assigned.
    ''' </summary>
    <Description("Date the product was last ordered.")> Public Property LastOrderDate() As Date
        Get
            Return Me.ProcessDate(Me.lastOrderDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            lastOrderDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    ''' <summary>
    ''' Follows the same ProcessDate pattern as LastOrderDate, on both get and set.
    ''' </summary>
    <Description("Date the product was last received.")> Public Property LastReceivedDate() As Date
        Get
            Return Me.ProcessDate(Me.lastReceivedDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            lastReceivedDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    <Description("Date the product was last counted.")> Public Property LastCountDate() As Date
        Get
            Return Me.ProcessDate(Me.lastCountDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            lastCountDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    <Description("Date the product was last sold.")> Public Property LastSaleDate() As Date
        Get
            Return Me.ProcessDate(Me.lastSaleDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            lastSaleDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    ''' <summary>
    ''' Notes are stored as given; ShowNotes is a separate flag, and neither property reads the
    ''' other.
    ''' </summary>
    <Description("Product notes.")> Public Property Notes() As String
        Get
            Return Me.notesValue
        End Get
        Set(ByVal Value As String)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            notesValue = Value

        End Set
    End Property
    <Description("Indicates whether notes are to be displayed.")> Public Property ShowNotes() As Boolean
        Get
            Return Me.showNotesValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            showNotesValue = Value

        End Set
    End Property
    ''' <summary>
    ''' IsOnSale, OnSalePrice and the sale dates are independent. Turning the flag on does not
    ''' require a price or dates, and nothing here picks the sale price over RetailPrice.
    ''' </summary>
    <Description("Indicates whether the product is on sale.")> Public Property IsOnSale() As Boolean
        Get
            Return Me.isOnSaleValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            isOnSaleValue = Value

        End Set
    End Property
    <Description("Sale price.")> Public Property OnSalePrice() As Decimal
        Get
            Return Me.onSalePriceValue
        End Get
        Set(ByVal Value As Decimal)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            onSalePriceValue = Value

        End Set
    End Property
    ''' <summary>
    ''' No ordering between OnSaleStartDate and OnSaleEndDate is enforced; either can be set to any
    ''' date.
    ''' </summary>
    <Description("Sale start date.")> Public Property OnSaleStartDate() As Date
        Get
            Return Me.ProcessDate(Me.onSaleStartDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            onSaleStartDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    <Description("Sale end date.")> Public Property OnSaleEndDate() As Date
        Get
            Return Me.ProcessDate(Me.onSaleEndDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            onSaleEndDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    ''' <summary>
    ''' DateCreated can be set like any other property; nothing here fills it in automatically on a
    ''' new object.
    ''' </summary>
    <Description("Date product was added to database.")> Public Property DateCreated() As Date
        Get
            Return Me.ProcessDate(Me.dateCreatedValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            dateCreatedValue = Me.ProcessDate(Value)

        End Set
    End Property
    ''' <summary>
    ''' Stored as given; this class applies no tax logic based on it.
    ''' </summary>
    <Description("Indicates if the product is taxable.")> Public Property IsNonTaxable() As Boolean
        Get
            Return Me.isNonTaxableValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            isNonTaxableValue = Value

        End Set
    End Property
    <Description("Indicates whether client discounts are ignored.")> Public Property IgnoreDiscounts() As Boolean
        Get
            Return Me.ignoreDiscountsValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            ignoreDiscountsValue = Value

        End Set
    End Property
    <Description("Indicates whether the product is discontinued.")> Public Property IsDiscontinued() As Boolean
        Get
            Return Me.isDiscontinuedValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            isDiscontinuedValue = Value

        End Set
    End Property
    ''' <summary>
    ''' The Short type limits the interval to 32767. Zero and negative values are accepted.
    ''' </summary>
    <Description("Indicates how often, in weeks, the service should be performed.")> Public Property PerformEveryXWeeks() As Short
        Get
            Return Me.performEveryXWeeksValue
        End Get
        Set(ByVal Value As Short)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            performEveryXWeeksValue = Value

        End Set
    End Property
    ''' <summary>
    ''' The flag name is kept exactly as spelled, and Load and Populate use it under that name.
    ''' </summary>
    <Description("Indicates whether the product is prelabeled.")> Public Property PreLabaledFlag() As Boolean
        Get
            Return Me.preLabaledFlagValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            preLabaledFlagValue = Value

        End Set
    End Property
    ''' <summary>
    ''' HasCommissionOverride, its amount and its type are separate values, and setting one does not
    ''' check or reset the others.
    ''' </summary>
    <Description("Indicates whether the product has a commission override.")> Public Property HasCommissionOverride() As Boolean
        Get
            Return Me.hasCommissionOverrideValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            hasCommissionOverrideValue = Value

        End Set
    End Property
    <Description("Commission override amount.")> Public Property CommissionOverrideAmount() As Decimal
        Get
            Return Me.commissionOverrideAmountValue
        End Get
        Set(ByVal Value As Decimal)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            commissionOverrideAmountValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Any string is accepted. This setter does not check for "$" or "%", so other text is stored
    ''' and written back unchanged.
    ''' </summary>
    <Description("Commission override type. $ indicates a fixed dollar commission while % indicates a percentage commission.")> Public Property CommissionOverrideType() As String
        Get
            Return Me.commissionOverrideTypeValue
        End Get
        Set(ByVal Value As String)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            commissionOverrideTypeValue = Value

        End Set
    End Property
    ''' <summary>
    ''' SpiffAmount is independent of the spiff dates; no range or sign check is made.
    ''' </summary>
    <Description("Spiff Amount.")> Public Property SpiffAmount() As Decimal
        Get
            Return Me.spiffAmountValue
        End Get
        Set(ByVal Value As Decimal)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            spiffAmountValue = Value

        End Set
    End Property
    ''' <summary>
    ''' As with CommissionOverrideType, the described "$" and "%" values are not enforced; Load only
    ''' trims the stored text.
    ''' </summary>
    <Description("Spiff Type. $ indicates a fixed dollar spiff while % indicates a percentage spiff.")> Public Property SpiffType() As String
        Get
            Return Me.spiffTypeValue
        End Get
        Set(ByVal Value As String)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            spiffTypeValue = Value

        End Set
    End Property
    ''' <summary>
    ''' Spiff dates follow the same ProcessDate pattern as the other dates, and start is not checked
    ''' against end.
    ''' </summary>
    <Description("Spiff start date.")> Public Property SpiffStartDate() As Date
        Get
            Return Me.ProcessDate(Me.spiffStartDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            spiffStartDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    <Description("Spiff end date.")> Public Property SpiffEndDate() As Date
        Get
            Return Me.ProcessDate(Me.spiffEndDateValue)
        End Get
        Set(ByVal Value As Date)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            spiffEndDateValue = Me.ProcessDate(Value)

        End Set
    End Property
    ''' <summary>
    ''' Zero or negative case quantities are stored as given.
    ''' </summary>
    <Description("Quantity in each case.")> Public Property QuantityInCase() As Integer
        Get
            Return Me.quantityInCaseValue
        End Get
        Set(ByVal Value As Integer)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            quantityInCaseValue = Value

        End Set
    End Property
    ''' <summary>
    ''' This is the last property mapped by Load and Populate; like the others, it marks an Unchange
    ''' object as Change.
    ''' </summary>
    <Description("Indicates whether points can be associated with this product.")> Public Property AllowPoints() As Boolean
        Get
            Return Me.allowPointsValue
        End Get
        Set(ByVal Value As Boolean)

            If (Me.objectStateValue = Enums.ObjectState.Unchange) Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            allowPointsValue = Value

        End Set
    End Property

#End Region

End Class
