' Holds one client's membership discount record: four percentage discounts (service, retail,
' tanning and package series), two rounding flags, a flag for each weekday on which the service
' and retail discounts apply, and the membership type, number, start date and expiry date. Load
' copies each column of a DataRow into the protected fields and then hands the row to BaseObject.
' Populate writes the same columns back and then calls the base. Every public setter promotes the
' object state from Unchange to Change, the four percentage setters reject values outside 0 to
' 100, and the two dates pass through ProcessDate whenever they are loaded, set or read.
Imports Elvetia.SDK.Objects.Exceptions
Imports Elvetia.SDK.Objects.Enums
Imports System.ComponentModel
''' ------------------------------------------------------------------------------------------------
''' This object represents the client discounts.
''' It inherits it's base functionality from the BaseObject and therefore, there are some properties of the BaseObject that should be mentioned:
''' ObjectState = The state of the discount. (For more information see ObjectState Enumeration)
''' Id = Discount Id (It should be set by the program.)
''' ------------------------------------------------------------------------------------------------
<ComClass(ClientDiscount.ClassId, ClientDiscount.InterfaceId, ClientDiscount.EventsId)> _
Public Class ClientDiscount
    
    Inherits Elvetia.SDK.Objects.BaseObject
    
    ''' <summary>
    ''' The ComClass attribute uses this GUID as the COM class identity; COM clients registered
    ''' against it stop binding if it changes.
    ''' </summary>
    Public Const ClassId As String = "82BCA02C-9E62-4048-825F-637F3B3BD037"
    ''' <summary>
    ''' GUID that the ComClass attribute gives to the generated COM interface for this class's
    ''' public members; it must stay stable for the same reason as ClassId.
    ''' </summary>
    Public Const InterfaceId As String = "D260B2BF-D2B9-4897-8D8E-9446281D3D4F"
    ''' <summary>
    ''' GUID for the COM events interface named in the ComClass attribute; the three constants are
    ''' only read by that attribute.
    ''' </summary>
    Public Const EventsId As String = "867F81A9-EEFD-4c4d-9DB5-CD8E66690297"
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Discount client id.
    ''' ------------------------------------------------------------------------------------------------
    Protected clientIdValue As Integer
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership type id.
    ''' ------------------------------------------------------------------------------------------------
    Protected membershipTypeIdValue As Integer
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership number.
    ''' ------------------------------------------------------------------------------------------------
    Protected memberShipNumberValue As String = StringTable.Decode("")
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership still valid or not.
    ''' ------------------------------------------------------------------------------------------------
    Protected isMemberValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membershop starting date.
    ''' ------------------------------------------------------------------------------------------------
    Protected memberSinceValue As Date
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount amount. % off services.
    ''' ------------------------------------------------------------------------------------------------
    Protected serviceDiscountValue As Short
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount amount. % off retail.
    ''' ------------------------------------------------------------------------------------------------
    Protected retailDiscountValue As Short
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Tanning discount amount. % off tanning.
    ''' ------------------------------------------------------------------------------------------------
    Protected tanningDiscountValue As Short
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Package series discount amount. % off package series.
    ''' ------------------------------------------------------------------------------------------------
    Protected packageSeriesDiscountValue As Short
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Round the service discount amount to the nearest dollar
    ''' ------------------------------------------------------------------------------------------------
    Protected roundServiceDiscountValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Round the retail discount amount to the nearest dollar.
    ''' ------------------------------------------------------------------------------------------------
    Protected roundRetailDiscountValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on sundays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasServiceDiscountOnSundayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on mondays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasServiceDiscountOnMondayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on tuesdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasServiceDiscountOnTuesdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on wednesdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasServiceDiscountOnWednesdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on thursdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasServiceDiscountOnThursdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on fridays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasServiceDiscountOnFridayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on saturdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasServiceDiscountOnSaturdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on sundays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasRetailDiscountOnSundayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on mondays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasRetailDiscountOnMondayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on tuesdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasRetailDiscountOnTuesdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on wednesdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasRetailDiscountOnWednesdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on thursdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasRetailDiscountOnThursdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on fridays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasRetailDiscountOnFridayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on saturdays.
    ''' ------------------------------------------------------------------------------------------------
    Protected hasRetailDiscountOnSaturdayValue As Boolean
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership expiration date.
    ''' ------------------------------------------------------------------------------------------------
    Protected expiresValue As Date
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Overrides the Id property of the BaseObject.
    ''' ------------------------------------------------------------------------------------------------
    <Description("The Id of the client discount.")> _
    Public Overrides Property Id() As Integer
        Get
            ' The getter passes the base value through unchanged; the override exists so the
            ' setter can add the deleted-object guard.
            Id = MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Once the state is Delete, any attempt to change the Id raises ObjectDeletedException
            ' before MyBase.Id is touched, so the deleted object keeps the Id it had.
            If Me.objectStateValue = Enums.ObjectState.Delete Then
                ' Throwing here also skips the assignment below. Callers that renumber objects
                ' must handle this exception or skip deleted objects first.
                Throw New ObjectDeletedException(StringTable.Decode(""))
            End If
            ' Unlike the other setters in this class, this one leaves objectStateValue alone
            ' itself; any change of state on a new Id comes from MyBase.Id.
            MyBase.Id = Value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Overrides GlobalId property of the BaseObject because it is Read only
    ''' ------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property GlobalId() As Integer
        Get
            ' Read-only pass-through to the base value; this class has no setter for it, so it can
            ' only be read here.
            GlobalId = MyBase.GlobalId
        End Get
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Overrides ObjectState property of the BaseObject because it is Read/Write
    ''' ------------------------------------------------------------------------------------------------
    <Description("The current ObjectState of the discount.")> _
    Public Overrides Property ObjectState() As Elvetia.SDK.Objects.Enums.ObjectState
        Get
            ' Returns whatever BaseObject holds, which is also the objectStateValue field that
            ' every setter below reads and promotes.
            ObjectState = MyBase.ObjectState
        End Get
        Set(ByVal Value As Elvetia.SDK.Objects.Enums.ObjectState)
            ' Any state can be assigned directly, including Delete, which then makes the Id setter
            ' throw. The Unchange-to-Change promotion in the setters only happens while the state
            ' is Unchange.
            MyBase.ObjectState = Value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Reads the values from the datarow and initialize the client discount with them.
    ''' </summary>
    ''' <param name="row">Datarow with the values of the client discount.</param>
    ''' ------------------------------------------------------------------------------------------------
    <Description("Reads the values from the datarow and initialize the client discount with them.")>  _
    Public Overrides Sub Load(ByVal row As System.Data.DataRow)
        ' Load assigns the fields directly rather than through the properties, so it never
        ' promotes the state and never applies the 0 to 100 checks. CInt raises
        ' InvalidCastException if the column holds DBNull, and the DataRow indexer raises
        ' ArgumentException if the column is missing.
        Me.clientIdValue = CInt(row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")))
        ' Same conversion rule as the client id: a null membership type in the row stops the whole
        ' load at this line, leaving the earlier fields already overwritten.
        Me.membershipTypeIdValue = CInt(row(StringTable.Decode("ᓒᒶᓎᓖᓋᓎᓛᒲᓍ")))
        ' Trim strips leading and trailing blanks, so a stored value of "  A12 " loads as "A12".
        ' CStr of DBNull throws, so a null membership number fails the load as well.
        Me.memberShipNumberValue = CStr(row(StringTable.Decode("ᓌᒶᓎᓖᓋᓎᓛ"))).Trim
        ' CBool accepts a Boolean or a numeric column; any non-zero number becomes True and 0
        ' becomes False.
        Me.isMemberValue = CBool(row(StringTable.Decode("ᓕᒲᓜᒶᓎᓖᓋᓎᓛ")))
        ' The start date goes through ProcessDate as it is loaded, so the field holds the same
        ' processed form that the MemberSince setter would store.
        Me.memberSinceValue = ProcessDate(CDate(row(StringTable.Decode("ᓍᒶᓎᓖᒼᓒᓗᓌᓎ"))))
        ' CShort raises OverflowException for values beyond the Short range, and nothing here
        ' enforces the 0 to 100 range, so a stored 150 loads as 150 and is only rejected if a
        ' caller later sets it through ServiceDiscount.
        Me.serviceDiscountValue = CShort(row(StringTable.Decode("ᓗᒼᓎᓛᓟᒭᓒᓜᓌ")))
        ' Loaded with the same unchecked CShort conversion as the service discount; the range
        ' check exists only in RetailDiscount's setter.
        Me.retailDiscountValue = CShort(row(StringTable.Decode("ᓗᒻᓎᓝᒭᓒᓜᓌ")))
        ' Tanning percentage, also loaded without the range check its setter applies.
        Me.tanningDiscountValue = CShort(row(StringTable.Decode("ᓗᒽᓊᓗᒭᓒᓜᓌ")))
        ' Package series percentage; like the other three, an out-of-range value in the row is
        ' carried into the field as is.
        Me.packageSeriesDiscountValue = CShort(row(StringTable.Decode("ᓗᒹᓔᓐᒭᓒᓜᓌ")))
        ' Rounding flag for service discounts. It is stored as read; nothing in this class applies
        ' the rounding itself.
        Me.roundServiceDiscountValue = CBool(row(StringTable.Decode("ᓕᒼᒻᓘᓞᓗᓍ")))
        ' Rounding flag for retail discounts, converted by CBool like the other flags.
        Me.roundRetailDiscountValue = CBool(row(StringTable.Decode("ᓕᒻᒻᓘᓞᓗᓍ")))
        ' The seven service weekday columns are read one by one into independent fields. Nothing
        ' requires any day to be True, so a row with all seven False loads without error.
        Me.hasServiceDiscountOnSundayValue = CBool(row(StringTable.Decode("ᓕᒼᒚᒭᓒᓜᓌ")))
        Me.hasServiceDiscountOnMondayValue = CBool(row(StringTable.Decode("ᓕᒼᒛᒭᓒᓜᓌ")))
        Me.hasServiceDiscountOnTuesdayValue = CBool(row(StringTable.Decode("ᓕᒼᒜᒭᓒᓜᓌ")))
        Me.hasServiceDiscountOnWednesdayValue = CBool(row(StringTable.Decode("ᓕᒼᒝᒭᓒᓜᓌ")))
        Me.hasServiceDiscountOnThursdayValue = CBool(row(StringTable.Decode("ᓕᒼᒞᒭᓒᓜᓌ")))
        Me.hasServiceDiscountOnFridayValue = CBool(row(StringTable.Decode("ᓕᒼᒟᒭᓒᓜᓌ")))
        Me.hasServiceDiscountOnSaturdayValue = CBool(row(StringTable.Decode("ᓕᒼᒠᒭᓒᓜᓌ")))
        ' The retail weekday columns follow the same pattern as the service ones; the two sets of
        ' seven flags are never compared or combined here.
        Me.hasRetailDiscountOnSundayValue = CBool(row(StringTable.Decode("ᓕᒻᒚᒭᓒᓜᓌ")))
        Me.hasRetailDiscountOnMondayValue = CBool(row(StringTable.Decode("ᓕᒻᒛᒭᓒᓜᓌ")))
        Me.hasRetailDiscountOnTuesdayValue = CBool(row(StringTable.Decode("ᓕᒻᒜᒭᓒᓜᓌ")))
        Me.hasRetailDiscountOnWednesdayValue = CBool(row(StringTable.Decode("ᓕᒻᒝᒭᓒᓜᓌ")))
        Me.hasRetailDiscountOnThursdayValue = CBool(row(StringTable.Decode("ᓕᒻᒞᒭᓒᓜᓌ")))
        Me.hasRetailDiscountOnFridayValue = CBool(row(StringTable.Decode("ᓕᒻᒟᒭᓒᓜᓌ")))
        Me.hasRetailDiscountOnSaturdayValue = CBool(row(StringTable.Decode("ᓕᒻᒠᒭᓒᓜᓌ")))
        ' The expiry date is processed the same way as the start date. Nothing checks that it
        ' falls after the start date, so an expiry before the start loads as is.
        Me.expiresValue = ProcessDate(CDate(row(StringTable.Decode("ᓍᒮᓡᓙᓒᓛᓎᓜ"))))
        ' The base columns are read last, so if any conversion above throws, MyBase.Load never
        ' runs and the base state stays as it was before the call.
        MyBase.Load(row)
    End Sub
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Populates the datarow with the current client discount values.
    ''' </summary>
    ''' <param name="row">Datarow with the values of the client discount.</param>
    ''' ------------------------------------------------------------------------------------------------
    <Description("Populates the datarow with the current client discount values.")>  _
    Public Overrides Sub Populate(ByVal row As System.Data.DataRow)
        ' The column keys here must match those used in Load one for one, or a Load followed by
        ' Populate would move a value into a different column. ClientId is read through the
        ' property getter, which returns the same field.
        row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")) = Me.ClientId
        ' Written from the field directly; the row receives exactly what Load read or what
        ' MemberShipTypeId last set.
        row(StringTable.Decode("ᓒᒶᓎᓖᓋᓎᓛᒲᓍ")) = Me.membershipTypeIdValue
        ' A value that came from Load is already trimmed, but one set through MemberShipNumber is
        ' written with whatever blanks it had, because that setter does not trim.
        row(StringTable.Decode("ᓌᒶᓎᓖᓋᓎᓛ")) = Me.memberShipNumberValue
        ' Booleans are written as .NET Boolean values; the row column's type determines how the
        ' DataRow stores them.
        row(StringTable.Decode("ᓕᒲᓜᒶᓎᓖᓋᓎᓛ")) = Me.isMemberValue
        ' The stored date is written without calling ProcessDate again, because Load and the
        ' MemberSince setter have both already processed it.
        row(StringTable.Decode("ᓍᒶᓎᓖᒼᓒᓗᓌᓎ")) = Me.memberSinceValue
        ' The percentages are written as Short values as held in the fields. A value over 100 that
        ' arrived through Load is written back unchanged.
        row(StringTable.Decode("ᓗᒼᓎᓛᓟᒭᓒᓜᓌ")) = Me.serviceDiscountValue
        row(StringTable.Decode("ᓗᒻᓎᓝᒭᓒᓜᓌ")) = Me.retailDiscountValue
        row(StringTable.Decode("ᓗᒽᓊᓗᒭᓒᓜᓌ")) = Me.tanningDiscountValue
        row(StringTable.Decode("ᓗᒹᓔᓐᒭᓒᓜᓌ")) = Me.packageSeriesDiscountValue
        ' The two rounding flags go to the same columns that Load reads them from.
        row(StringTable.Decode("ᓕᒼᒻᓘᓞᓗᓍ")) = Me.roundServiceDiscountValue
        row(StringTable.Decode("ᓕᒻᒻᓘᓞᓗᓍ")) = Me.roundRetailDiscountValue
        ' The fourteen weekday flags are written in the same order and with the same keys as in
        ' Load, service days first.
        row(StringTable.Decode("ᓕᒼᒚᒭᓒᓜᓌ")) = Me.hasServiceDiscountOnSundayValue
        row(StringTable.Decode("ᓕᒼᒛᒭᓒᓜᓌ")) = Me.hasServiceDiscountOnMondayValue
        row(StringTable.Decode("ᓕᒼᒜᒭᓒᓜᓌ")) = Me.hasServiceDiscountOnTuesdayValue
        row(StringTable.Decode("ᓕᒼᒝᒭᓒᓜᓌ")) = Me.hasServiceDiscountOnWednesdayValue
        row(StringTable.Decode("ᓕᒼᒞᒭᓒᓜᓌ")) = Me.hasServiceDiscountOnThursdayValue
        row(StringTable.Decode("ᓕᒼᒟᒭᓒᓜᓌ")) = Me.hasServiceDiscountOnFridayValue
        row(StringTable.Decode("ᓕᒼᒠᒭᓒᓜᓌ")) = Me.hasServiceDiscountOnSaturdayValue
        ' The retail weekday block mirrors the service block, with its own seven columns.
        row(StringTable.Decode("ᓕᒻᒚᒭᓒᓜᓌ")) = Me.hasRetailDiscountOnSundayValue
        row(StringTable.Decode("ᓕᒻᒛᒭᓒᓜᓌ")) = Me.hasRetailDiscountOnMondayValue
        row(StringTable.Decode("ᓕᒻᒜᒭᓒᓜᓌ")) = Me.hasRetailDiscountOnTuesdayValue
        row(StringTable.Decode("ᓕᒻᒝᒭᓒᓜᓌ")) = Me.hasRetailDiscountOnWednesdayValue
        row(StringTable.Decode("ᓕᒻᒞᒭᓒᓜᓌ")) = Me.hasRetailDiscountOnThursdayValue
        row(StringTable.Decode("ᓕᒻᒟᒭᓒᓜᓌ")) = Me.hasRetailDiscountOnFridayValue
        row(StringTable.Decode("ᓕᒻᒠᒭᓒᓜᓌ")) = Me.hasRetailDiscountOnSaturdayValue
        ' The expiry date is written as stored, already in the ProcessDate form.
        row(StringTable.Decode("ᓍᒮᓡᓙᓒᓛᓎᓜ")) = Me.expiresValue
        ' The base columns are written last. If an assignment above fails, for example because the
        ' row lacks a column, the base columns stay unwritten and the row is left partly filled.
        MyBase.Populate(row)
    End Sub
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Client id. Foreign key to clients table (iId).
    ''' ------------------------------------------------------------------------------------------------
    <Description("Client Id. Foreign key to Clients iId.")>  _
    Public Property ClientId() As Integer
        Get
            ' Plain read of the field. For example, Load sets it from the row and Populate writes
            ' it back through this getter.
            ClientId = Me.clientIdValue
        End Get
        Set(ByVal value As Integer)
            ' Setting a value moves the state from Unchange to Change only; any other state, such
            ' as Delete, is left as it is, and the promotion happens even if the new value equals
            ' the old one.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            ' The field is stored after the state check, with no check that the id refers to an
            ' existing client.
            Me.clientIdValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership type id. Foreign key to Membership type (iId).
    ''' ------------------------------------------------------------------------------------------------
    <Description("Membership type id. Foreign key to membership type iId.")>  _
    Public Property MemberShipTypeId() As Integer
        Get
            ' Returns the field that Load filled or the last value set here.
            MemberShipTypeId = Me.membershipTypeIdValue
        End Get
        Set(ByVal value As Integer)
            ' Same promotion rule as ClientId, so changing only the membership type marks the
            ' record as changed.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.membershipTypeIdValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership number.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Membership number.")>  _
    Public Property MemberShipNumber() As String
        Get
            ' Returns the stored string, trimmed if it came from Load.
            MemberShipNumber = Me.memberShipNumberValue
        End Get
        Set(ByVal value As String)
            ' The state is promoted before the assignment, so even a repeated assignment of the
            ' same number marks the record Change.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            ' No trim or null check is applied, so Nothing or a padded string is stored and later
            ' written by Populate as is.
            Me.memberShipNumberValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership still valid or not.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether the client has a valid membership.")>  _
    Public Property IsMember() As Boolean
        Get
            ' Returns the stored flag; nothing here compares it with the Expires date.
            IsMember = Me.isMemberValue
        End Get
        Set(ByVal value As Boolean)
            ' Changing the membership flag follows the same Unchange-to-Change rule as every other
            ' setter.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.isMemberValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membershop starting date.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Start date for client membership.")>  _
    Public Property MemberSince() As Date
        Get
            'Fix legal dates for Microsoft objects
            MemberSince = ProcessDate(Me.memberSinceValue)
        End Get
        Set(ByVal value As Date)
            ' The state is promoted before ProcessDate runs, so the record is marked Change even
            ' though the date may be altered before it is stored.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            'Fix legal dates for Microsoft objects
            Me.memberSinceValue = ProcessDate(value)
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount amount. % off services.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Service discount amount. % off services.")>  _
    Public Property ServiceDiscount() As Short
        Get
            ' Returns the whole-number percentage as stored.
            ServiceDiscount = Me.serviceDiscountValue
        End Get
        Set(ByVal value As Short)
            ' Range is 0 to 100 inclusive: 0 and 100 are accepted, while -1 or 101 throw. For
            ' example, setting 25 stores 25, and setting 101 throws with the field and state
            ' untouched.
            If (value < 0) OrElse (value > 100) Then
                ' Raising the exception before the state check means a rejected value never marks
                ' the record as changed.
                Throw New InvalidValueException(StringTable.Decode("ᒼᓎᓛᓟᓒᓌᓎᒉᒭᓒᓜᓌᓘᓞᓗᓝ"))
            Else
                ' Only reached for a valid percentage, so the Change state always corresponds to a
                ' value that was actually stored.
                If Me.objectStateValue = Enums.ObjectState.Unchange Then
                    Me.objectStateValue = Enums.ObjectState.Change
                End If
                ' Stores the validated value.
                Me.serviceDiscountValue = value
            End If
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount amount. % off retail.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Retail discount amount. % off retail.")>  _
    Public Property RetailDiscount() As Short
        Get
            RetailDiscount = Me.retailDiscountValue
        End Get
        Set(ByVal value As Short)
            ' Same inclusive 0 to 100 rule as the service discount; for example, 100 stores a full
            ' discount on retail, while 150 throws.
            If (value < 0) OrElse (value > 100) Then
                Throw New InvalidValueException(StringTable.Decode("ᒻᓎᓝᓊᓒᓕᒉᒭᓒᓜᓌᓘᓞᓗᓝ"))
            Else
                ' As with the service discount, the state is promoted only after the range check
                ' passes.
                If Me.objectStateValue = Enums.ObjectState.Unchange Then
                    Me.objectStateValue = Enums.ObjectState.Change
                End If
                Me.retailDiscountValue = value
            End If
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Tanning discount amount. % off tanning.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Tanning discount amount. % off tanning.")>  _
    Public Property TanningDiscount() As Short
        Get
            TanningDiscount = Me.tanningDiscountValue
        End Get
        Set(ByVal value As Short)
            ' Same range rule for tanning. A value of -5 throws InvalidValueException and leaves
            ' both the field and the state unchanged.
            If (value < 0) OrElse (value > 100) Then
                Throw New InvalidValueException(StringTable.Decode("ᒽᓊᓗᓗᓒᓗᓐᒉᒭᓒᓜᓌᓘᓞᓗᓝ"))
            Else
                ' State promotion follows validation, so an invalid tanning value never marks the
                ' record Change.
                If Me.objectStateValue = Enums.ObjectState.Unchange Then
                    Me.objectStateValue = Enums.ObjectState.Change
                End If
                Me.tanningDiscountValue = value
            End If
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Package series discount amount. % off package series.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Package/series discount amount. % off package/series.")>  _
    Public Property PackageSeriesDiscount() As Short
        Get
            PackageSeriesDiscount = Me.packageSeriesDiscountValue
        End Get
        Set(ByVal value As Short)
            ' Same range rule for package series discounts; 0 turns the discount off and 100 is
            ' the largest accepted value.
            If (value < 0) OrElse (value > 100) Then
                Throw New InvalidValueException(StringTable.Decode("ᒹᓊᓌᓔᓊᓐᓎᒘᒼᓎᓛᓒᓎᓜᒉᒭᓒᓜᓌᓘᓞᓗᓝ"))
            Else
                ' Promotion happens only for an accepted value.
                If Me.objectStateValue = Enums.ObjectState.Unchange Then
                    Me.objectStateValue = Enums.ObjectState.Change
                End If
                Me.packageSeriesDiscountValue = value
            End If
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Round the service discount amount to the nearest dollar
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether the service discounts amount is rounded to the nearest dollar.")>  _
    Public Property RoundServiceDiscount() As Boolean
        Get
            ' Returns the stored flag; how a rounded amount is computed is left to the code that
            ' reads it.
            RoundServiceDiscount = Me.roundServiceDiscountValue
        End Get
        Set(ByVal value As Boolean)
            ' Toggling rounding marks the record changed under the same Unchange-to-Change rule.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.roundServiceDiscountValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Round the retail discount amount to the nearest dollar.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether the retail discounts amount is rounded to the nearest dollar.")>  _
    Public Property RoundRetailDiscount() As Boolean
        Get
            RoundRetailDiscount = Me.roundRetailDiscountValue
        End Get
        Set(ByVal value As Boolean)
            ' Same promotion as the service rounding flag.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.roundRetailDiscountValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on sundays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether service discounts apply on Sunday.")>  _
    Public Property HasServiceDiscountOnSunday() As Boolean
        Get
            ' Each weekday flag is independent; reading one day says nothing about the others.
            HasServiceDiscountOnSunday = Me.hasServiceDiscountOnSundayValue
        End Get
        Set(ByVal value As Boolean)
            ' Every weekday setter promotes the state on its own, so changing several days in a
            ' row gives a single Change state, not a count.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasServiceDiscountOnSundayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on mondayss.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether service discounts apply on Monday.")>  _
    Public Property HasServiceDiscountOnMonday() As Boolean
        Get
            ' Returns the stored Monday service flag.
            HasServiceDiscountOnMonday = Me.hasServiceDiscountOnMondayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasServiceDiscountOnMondayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on tuesday.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether service discounts apply on Tuesday.")>  _
    Public Property HasServiceDiscountOnTuesday() As Boolean
        Get
            HasServiceDiscountOnTuesday = Me.hasServiceDiscountOnTuesdayValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting a weekday flag never checks the other days, so all seven service days can be
            ' set False together.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasServiceDiscountOnTuesdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on wednesdays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether service discounts apply on Wednesday.")>  _
    Public Property HasServiceDiscountOnWednesday() As Boolean
        Get
            HasServiceDiscountOnWednesday = Me.hasServiceDiscountOnWednesdayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasServiceDiscountOnWednesdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on thursdays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether service discounts apply on Thursday.")>  _
    Public Property HasServiceDiscountOnThursday() As Boolean
        Get
            HasServiceDiscountOnThursday = Me.hasServiceDiscountOnThursdayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasServiceDiscountOnThursdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on fridays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether service discounts apply on Friday.")>  _
    Public Property HasServiceDiscountOnFriday() As Boolean
        Get
            HasServiceDiscountOnFriday = Me.hasServiceDiscountOnFridayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasServiceDiscountOnFridayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Service discount gets applied on saturdays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether service discounts apply on Saturday.")>  _
    Public Property HasServiceDiscountOnSaturday() As Boolean
        Get
            HasServiceDiscountOnSaturday = Me.hasServiceDiscountOnSaturdayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasServiceDiscountOnSaturdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on sundays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether retail discounts apply on Sunday.")>  _
    Public Property HasRetailDiscountOnSunday() As Boolean
        Get
            ' The retail weekday flags are kept apart from the service ones, so a day can have one
            ' discount and not the other.
            HasRetailDiscountOnSunday = Me.hasRetailDiscountOnSundayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasRetailDiscountOnSundayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on monday.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether retail discounts apply on Monday.")>  _
    Public Property HasRetailDiscountOnMonday() As Boolean
        Get
            HasRetailDiscountOnMonday = Me.hasRetailDiscountOnMondayValue
        End Get
        Set(ByVal value As Boolean)
            ' Same promotion rule as the service weekday setters.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasRetailDiscountOnMondayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on tuesday.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether retail discounts apply on Tuesday.")>  _
    Public Property HasRetailDiscountOnTuesday() As Boolean
        Get
            HasRetailDiscountOnTuesday = Me.hasRetailDiscountOnTuesdayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasRetailDiscountOnTuesdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on wednesdays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether retail discounts apply on Wednesday.")>  _
    Public Property HasRetailDiscountOnWednesday() As Boolean
        Get
            HasRetailDiscountOnWednesday = Me.hasRetailDiscountOnWednesdayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasRetailDiscountOnWednesdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on thursdays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether retail discounts apply on Thursday.")>  _
    Public Property HasRetailDiscountOnThursday() As Boolean
        Get
            HasRetailDiscountOnThursday = Me.hasRetailDiscountOnThursdayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasRetailDiscountOnThursdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on fridays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether retail discounts apply on Friday.")>  _
    Public Property HasRetailDiscountOnFriday() As Boolean
        Get
            HasRetailDiscountOnFriday = Me.hasRetailDiscountOnFridayValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting the Friday retail flag follows the same pattern: promote from Unchange, then
            ' store.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasRetailDiscountOnFridayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Retail discount gets applied on saturdays.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Indicates whether retail discounts apply on Saturday.")>  _
    Public Property HasRetailDiscountOnSaturday() As Boolean
        Get
            HasRetailDiscountOnSaturday = Me.hasRetailDiscountOnSaturdayValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            Me.hasRetailDiscountOnSaturdayValue = value
        End Set
    End Property
    
    ''' ------------------------------------------------------------------------------------------------
    ''' Membership expiration date.
    ''' ------------------------------------------------------------------------------------------------
    <Description("Membership expiration date.")>  _
    Public Property Expires() As Date
        Get
            ' ProcessDate runs again on read, so the returned date is processed even if the field
            ' was assigned directly, for example by a derived class.
            Expires = ProcessDate(Me.expiresValue)
        End Get
        Set(ByVal value As Date)
            ' The state is promoted before the date is processed and stored, as in MemberSince.
            If Me.objectStateValue = Enums.ObjectState.Unchange Then
                Me.objectStateValue = Enums.ObjectState.Change
            End If
            ' The processed date is what Populate later writes to the row; nothing here compares
            ' it with MemberSince.
            Me.expiresValue = ProcessDate(value)
        End Set
    End Property
End Class
