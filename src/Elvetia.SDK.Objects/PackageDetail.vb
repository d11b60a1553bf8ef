' Maps one package line item between a DataRow and typed properties on top of BaseObject: client,
' item type and id, quantities, unit price and value, and a taxable flag. Load reads each column
' by a decoded name into a protected field before the base class reads its own. Populate writes
' the same columns back, mostly straight from the fields, then calls the base. Setters mark an
' unchanged object as changed. ItemType additionally rejects any value whose first character is
' not one of two allowed ones.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.ComponentModel

<ComClass(PackageDetail.ClassId, PackageDetail.InterfaceId, PackageDetail.EventsId)> _
Public Class PackageDetail
    Inherits BaseObject

    Public Sub New()
        MyBase.New()
    End Sub

#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "903BF917-BA0C-4bff-9EE8-C11DCCC8ABAA"
    Public Const InterfaceId As String = "C05D8D6E-8707-4698-917A-1AFEEE19E95E"
    Public Const EventsId As String = "61A09BFF-FD0B-4769-84C2-F4DDB21E917E"
#End Region

#Region "Private Properties/Data Members"

    ''' <summary>
    ''' Because these fields are Protected, a subclass can assign them without the change tracking
    ''' done in the setters or the ItemType check.
    ''' </summary>
    Protected clientIdValue As Integer
    Protected itemTypeValue As String = StringTable.Decode("")
    Protected itemIdValue As Integer
    ''' <summary>
    ''' The two quantities are Short, holding -32768 to 32767; CShort in Load throws
    ''' OverflowException for a stored value outside that range.
    ''' </summary>
    Protected quantityValue As Short
    Protected quantityRemainingValue As Short
    Protected itemPriceValue As Decimal
    Protected itemValueValue As Decimal
    Protected isTaxableValue As Boolean

#End Region

#Region "Object Properties"

    'PackageDetail Id property
    <Description("The Id of the Package Detail.")> _
    Public Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Assigning an Id to an object marked Delete throws ObjectDeletedException; in any
            ' other state the base Id receives 0.
            If Me.objectStateValue = ObjectState.Delete Then
                Throw New Exceptions.ObjectDeletedException(StringTable.Decode("ObjectDeletedError"))
            End If
            MyBase.Id = 0 'This will always be set in the database.
        End Set
    End Property

    <Description("The current ObjectState of Package Detail.")> _
    Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            ' Whatever state is passed in, the base ObjectState becomes Add; setters write
            ' objectStateValue directly and bypass this.
            MyBase.ObjectState = Enums.ObjectState.Add 'Always start out as an add the first time.
        End Set
    End Property

    <Description("Reads the values from the datarow and initialize the package detail with them.")> _
    Public Overrides Sub Load(ByVal row As DataRow)
        ' A missing column makes the DataRow indexer throw, and a DBNull value makes the matching
        ' conversion throw InvalidCastException partway through, after earlier fields are already
        ' overwritten.
        clientIdValue = CInt(row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")))
        ' ItemType is assigned straight to the field, so a stored value is not checked against the
        ' first-character rule that the setter enforces.
        itemTypeValue = CStr(row(StringTable.Decode("ᓌᒲᓝᓎᓖᒽᓢᓙᓎ"))).Trim()
        itemIdValue = CInt(row(StringTable.Decode("ᓒᒲᓝᓎᓖᒲᓍ")))
        quantityValue = CShort(row(StringTable.Decode("ᓗᒺᓞᓊᓗᓝᓒᓝᓢ")))
        quantityRemainingValue = CShort(row(StringTable.Decode("ᓗᒻᓎᓖᓊᓒᓗᓒᓗᓐ")))
        itemPriceValue = CDec(row(StringTable.Decode("ᓗᒹᓛᓒᓌᓎᒮᓊᓌᓑ")))
        itemValueValue = CDec(row(StringTable.Decode("ᓗᒿᓊᓕᓞᓎᒮᓊᓌᓑ")))
        isTaxableValue = CBool(row(StringTable.Decode("ᓕᒽᓊᓡᓊᓋᓕᓎ")))
        MyBase.Load(row)
    End Sub

    <Description("Populates the datarow with the current package detail values.")> _
    Public Overrides Sub Populate(ByVal row As DataRow)
        ' ClientId is written through its property and the other seven columns straight from their
        ' fields. All eight columns match those read in Load.
        row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")) = ClientId
        row(StringTable.Decode("ᓌᒲᓝᓎᓖᒽᓢᓙᓎ")) = itemTypeValue
        row(StringTable.Decode("ᓒᒲᓝᓎᓖᒲᓍ")) = itemIdValue
        row(StringTable.Decode("ᓗᒺᓞᓊᓗᓝᓒᓝᓢ")) = quantityValue
        row(StringTable.Decode("ᓗᒻᓎᓖᓊᓒᓗᓒᓗᓐ")) = quantityRemainingValue
        row(StringTable.Decode("ᓗᒹᓛᓒᓌᓎᒮᓊᓌᓑ")) = itemPriceValue
        row(StringTable.Decode("ᓗᒿᓊᓕᓞᓎᒮᓊᓌᓑ")) = itemValueValue
        row(StringTable.Decode("ᓕᒽᓊᓡᓊᓋᓕᓎ")) = isTaxableValue
        MyBase.Populate(row)
    End Sub

    <Description("Foreign key to Clients iId.")> _
    Public Property ClientId() As Integer
        Get
            Return clientIdValue
        End Get
        Set(ByVal Value As Integer)
            If Me.objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            clientIdValue = value
        End Set
    End Property

    <Description("Item Type, Product or Service.")> _
    Public Property ItemType() As String
        Get
            Return itemTypeValue
        End Get
        Set(ByVal value As String)
            ' The first character is compared with two decoded one-character strings. An empty
            ' string makes Substring throw ArgumentOutOfRangeException, and Nothing throws
            ' NullReferenceException before either comparison.
            If value.Substring(0, 1) <> StringTable.Decode("ᒹ") AndAlso value.Substring(0, 1) <> StringTable.Decode("ᒼ") Then
                ' On rejection the exception carries a decoded label and the rejected value, and
                ' neither the field nor the object state changes.
                Throw New Exceptions.InvalidValueException(StringTable.Decode("ᒲᓝᓎᓖᒽᓢᓙᓎ"), value)
            Else
                ' The state moves to Change only for an accepted value.
                If Me.objectStateValue = ObjectState.Unchange Then
                    objectStateValue = ObjectState.Change
                End If
                itemTypeValue = value
            End If
        End Set
    End Property

    <Description("Product/Service Id." & ChrW(&HA0) & "Foreign key to products/services iId.  Dependant on value of ItemType property.")> _
    Public Property ItemId() As Integer
        Get
            Return itemIdValue
        End Get
        Set(ByVal value As Integer)
            ' As in every setter here, Unchange becomes Change even if the value is the same,
            ' while Add and Delete are kept.
            If Me.objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            itemIdValue = value
        End Set
    End Property

    <Description("Quantity of items.")> _
    Public Property Quantity() As Short
        Get
            Return quantityValue
        End Get
        Set(ByVal value As Short)
            If Me.objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            quantityValue = value
        End Set
    End Property

    <Description("Quantity of items remaining.")> _
    Public Property QuantityRemaining() As Short
        Get
            Return quantityRemainingValue
        End Get
        Set(ByVal value As Short)
            If Me.objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            quantityRemainingValue = value
        End Set
    End Property

    <Description("Unit Price for each item.")> _
    Public Property ItemPrice() As Decimal
        Get
            Return itemPriceValue
        End Get
        Set(ByVal value As Decimal)
            If Me.objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            itemPriceValue = value
        End Set
    End Property

    <Description("Unit Value for each item.")> _
    Public Property ItemValue() As Decimal
        Get
            Return itemValueValue
        End Get
        Set(ByVal value As Decimal)
            If Me.objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            itemValueValue = value
        End Set
    End Property

    <Description("Indicates whether the item is taxable.")> _
    Public Property IsTaxable() As Boolean
        Get
            Return isTaxableValue
        End Get
        Set(ByVal value As Boolean)
            If Me.objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            isTaxableValue = value
        End Set
    End Property

#End Region

End Class
