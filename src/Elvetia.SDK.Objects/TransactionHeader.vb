' Defines a transaction header business object that COM clients can also create, and a typed
' collection that holds such headers. The header keeps scalar sale data (date, client, drawer,
' duration, PST and GST amounts with their no-tax flags, and a mail-order flag) alongside child
' collections of related records. Load copies a DataRow's columns into the fields, and Populate
' writes the property values back to a row, with each then passing the row to the base class.
' Every scalar setter promotes an Unchange object to Change, so edits made after a load are
' tracked. Assigning a positive tax amount clears the matching no-tax flag, and turning on
' IsMailOrder makes sure a MailOrder instance exists.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Represents a _TransactionHeader.
''' </summary>
<ComClass(TransactionHeader.ClassId, TransactionHeader.InterfaceId, TransactionHeader.EventsId)> _
Public Class TransactionHeader
    Inherits BaseObject
#Region " COM "
    ''' <summary>
    ''' These GUIDs feed the ComClass attribute and identify the class, its interface and its event
    ''' interface to COM, so changing them breaks clients already registered against them.
    ''' </summary>
    Public Const ClassId As String = "CC69F9E2-A8D0-4b9a-A480-A5E2544042D3"
    Public Const InterfaceId As String = "64A5B4E2-A389-417b-BF5E-F87D888F178C"
    Public Const EventsId As String = "A2C205ED-F098-4354-BAC2-48DDF79E4F6E"
#End Region

#Region " Members "
    ''' <summary>
    ''' Captured when the header is constructed, so a new header carries its creation time until the
    ''' date is set or loaded.
    ''' </summary>
    Protected transactionDateTimeValue As Date = DateTime.Now
    Protected clientIdValue As Integer
    ''' <summary>
    ''' Both tax flags start True, so a new header reports no GST and no PST until a positive amount
    ''' is assigned or a row is loaded.
    ''' </summary>
    Protected hasNoGstTaxValue As Boolean = True
    Protected hasNoPstTaxValue As Boolean = True
    Protected isMailOrderValue As Boolean
    Protected pSTTaxAmountValue As Decimal
    Protected gSTTaxAmountValue As Decimal
    Protected transactionSecondsValue As Integer
    Protected drawerIdValue As Integer
    ''' <summary>
    ''' Stays Nothing until it is assigned directly or IsMailOrder is set to True.
    ''' </summary>
    Protected mailOrderValue As MailOrder
    ''' <summary>
    ''' The child collections start empty rather than Nothing, but their setters accept any
    ''' instance, including Nothing.
    ''' </summary>
    Protected transactionsValue As New TransactionCollection
    Protected giftCertificatesValue As New GiftCertificateCollection
    Protected accountPaymentsValue As New AccountPaymentCollection
    Protected packagesSeriesValue As New PackageHeaderCollection
    Protected membershipsValue As New MembershipCollection
    Protected paymentTypesValue As New PaymentTypeCollection
#End Region

#Region " Properties COM "
    ''' <summary>
    ''' List of mail orders.
    ''' </summary>
    <Description("List of mail orders.")> _
    Public Property MailOrder() As MailOrder
        Get
            Return mailOrderValue
        End Get
        Set(ByVal Value As MailOrder)
            mailOrderValue = Value
        End Set
    End Property

    ''' <summary>
    ''' List of transactions.
    ''' </summary>
    <Description("List of transactions.")> _
    Public Property Transactions() As TransactionCollection
        Get
            Return Me.transactionsValue
        End Get
        Set(ByVal Value As TransactionCollection)
            ' Replaces the whole collection without touching objectStateValue, unlike the scalar
            ' setters below.
            Me.transactionsValue = Value
        End Set
    End Property

    ''' <summary>
    ''' List of gift certificates.
    ''' </summary>
    <Description("List of gift certificates.")> _
    Public Property GiftCertificates() As GiftCertificateCollection
        Get
            Return Me.giftCertificatesValue
        End Get
        Set(ByVal Value As GiftCertificateCollection)
            Me.giftCertificatesValue = Value
        End Set
    End Property

    ''' <summary>
    ''' List of account payments.
    ''' </summary>
    <Description("List of account payments.")> _
    Public Property AccountPayments() As AccountPaymentCollection
        Get
            Return Me.accountPaymentsValue
        End Get
        Set(ByVal Value As AccountPaymentCollection)
            Me.accountPaymentsValue = Value
        End Set
    End Property

    ''' <summary>
    ''' List of packages/series.
    ''' </summary>
    <Description("List of packages/series.")> _
    Public Property PackagesSeries() As PackageHeaderCollection
        Get
            Return Me.packagesSeriesValue
        End Get
        Set(ByVal Value As PackageHeaderCollection)
            Me.packagesSeriesValue = Value
        End Set
    End Property

    ''' <summary>
    ''' List of memberships.
    ''' </summary>
    <Description("List of memberships.")> _
    Public Property Memberships() As MembershipCollection
        Get
            Return Me.membershipsValue
        End Get
        Set(ByVal Value As MembershipCollection)
            Me.membershipsValue = Value
        End Set
    End Property
    ''' <summary>
    ''' List of payment types.
    ''' </summary>
    <Description("List of payment types.")> _
    Public Property PaymentTypes() As PaymentTypeCollection
        Get
            Return Me.paymentTypesValue
        End Get
        Set(ByVal Value As PaymentTypeCollection)
            Me.paymentTypesValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The Id of the transaction header.
    ''' </summary>
    ''' <value></value>
    <Description("The Id of the transaction header.")> _
    Public Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Any assignment is refused once the header is marked for deletion, and
            ' ObjectDeletedException is raised before the base Id is touched.
            If objectStateValue = Enums.ObjectState.Delete Then
                Throw New Exceptions.ObjectDeletedException("_TransactionHeader has been deleted.")
            End If
            MyBase.Id = 0
        End Set
    End Property

    ''' <summary>
    ''' The current ObjectState of transaction header.
    ''' </summary>
    <Description("The current ObjectState of transaction header.")> _
    Public Overloads Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            MyBase.ObjectState = Enums.ObjectState.Add
        End Set
    End Property

    ''' <summary>
    ''' Reads the values from the datarow and initialize the transaction header with them.
    ''' </summary>
    <Description("Reads the values from the datarow and initialize the transaction header with them.")> _
    Public Overloads Overrides Sub Load(ByVal row As DataRow)
        ' Fields are assigned directly instead of through the properties, so loading neither
        ' promotes the state to Change nor triggers the tax-flag side effects. A DBNull in any of
        ' these columns makes CDate or CType throw InvalidCastException.
        transactionDateTimeValue = ProcessDate(CDate(row.Item(StringTable.Decode("ᓝᒭᓊᓝᓎᒽᓒᓖᓎ"))))
        clientIdValue = CType(row.Item(StringTable.Decode("ᓒᒬᓕᓒᓎᓗᓝᒲᓍ")), Integer)
        hasNoGstTaxValue = CType(row.Item(StringTable.Decode("ᓕᒷᓘᒰᒼᒽ")), Boolean)
        hasNoPstTaxValue = CType(row.Item(StringTable.Decode("ᓕᒷᓘᒹᒼᒽ")), Boolean)
        isMailOrderValue = CType(row.Item(StringTable.Decode("ᓕᒶᓊᓒᓕᒸᓛᓍᓎᓛ")), Boolean)
        pSTTaxAmountValue = CType(row.Item(StringTable.Decode("ᓗᒹᒼᒽᒬᓘᓕᓕᓎᓌᓝᓎᓍ")), Decimal)
        gSTTaxAmountValue = CType(row.Item(StringTable.Decode("ᓗᒰᒼᒽᒬᓘᓕᓕᓎᓌᓝᓎᓍ")), Decimal)
        transactionSecondsValue = CType(row.Item(StringTable.Decode("ᓒᒼᓎᓌᓘᓗᓍᓜ")), Integer)
        drawerIdValue = CType(row.Item(StringTable.Decode("ᓗᒭᓛᓊᓠᓎᓛᒲᓍ")), Integer)
        ' The base class receives the row only after every header column above has been read, so a
        ' bad column stops the load before the base runs.
        MyBase.Load(row)
    End Sub

    ''' <summary>
    ''' Populates the datarow with the current transaction header values.
    ''' </summary>
    <Description("Populates the datarow with the current transaction header values.")> _
    Public Overloads Overrides Sub Populate(ByVal row As DataRow)
        ' Values are read through the properties, so the date is written as the getter returns it
        ' after ProcessDate. MailOrder and the child collections are not written to the row.
        row.Item(StringTable.Decode("ᓝᒭᓊᓝᓎᒽᓒᓖᓎ")) = Me.TransactionDateTime
        row.Item(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")) = Me.ClientId
        row.Item(StringTable.Decode("ᓕᒷᓘᒰᒼᒽ")) = Me.HasNoGstTax
        row.Item(StringTable.Decode("ᓕᒷᓘᒹᒼᒽ")) = Me.HasNoPstTax
        row.Item(StringTable.Decode("ᓕᒶᓊᓒᓕᒸᓛᓍᓎᓛ")) = Me.IsMailOrder
        row.Item(StringTable.Decode("ᓗᒹᒼᒽᒬᓘᓕᓕᓎᓌᓝᓎᓍ")) = Me.PSTTaxAmount
        row.Item(StringTable.Decode("ᓗᒰᒼᒽᒬᓘᓕᓕᓎᓌᓝᓎᓍ")) = Me.GSTTaxAmount
        row.Item(StringTable.Decode("ᓒᒼᓎᓌᓘᓗᓍᓜ")) = Me.TransactionSeconds
        row.Item(StringTable.Decode("ᓗᒭᓛᓊᓠᓎᓛᒲᓍ")) = Me.DrawerId
        MyBase.Populate(row)
    End Sub

    ''' <summary>
    ''' Transaction date/time.
    ''' </summary>
    <Description("Transaction date/time.")> _
    Public Property TransactionDateTime() As Date
        Get
            ' ProcessDate runs here on read as well as in the setter and in Load.
            Return ProcessDate(transactionDateTimeValue)
        End Get
        Set(ByVal Value As Date)
            ' Only Unchange is promoted to Change. Add and Delete are left as they are, so editing
            ' a newly created header keeps it marked Add; the other scalar setters follow the same
            ' rule.
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            transactionDateTimeValue = ProcessDate(Value)
        End Set
    End Property

    ''' <summary>
    ''' Paying Client Id. Foreign key to Client iId.
    ''' </summary>
    <Description("Paying Client Id. Foreign key to Client iId.")> _
    Public Property ClientId() As Integer
        Get
            Return clientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            clientIdValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates if GST tax applies on this transaction.
    ''' </summary>
    <Description("Indicates if GST tax applies on this transaction.")> _
    Public Property HasNoGstTax() As Boolean
        Get
            Return hasNoGstTaxValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            hasNoGstTaxValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates if PST tax applies on this transaction.
    ''' </summary>
    <Description("Indicates if PST tax applies on this transaction.")> _
    Public Property HasNoPstTax() As Boolean
        Get
            Return hasNoPstTaxValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            hasNoPstTaxValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates if this transaction is a mail order transaction.
    ''' </summary>
    <Description("Indicates if this transaction is a mail order transaction.")> _
    Public Property IsMailOrder() As Boolean
        Get
            Return isMailOrderValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            isMailOrderValue = Value
            ' Turning the flag off keeps any existing MailOrder. Turning it on creates one only
            ' when none exists, so a MailOrder that was already assigned is not replaced.
            If Value Then
                If mailOrderValue Is Nothing Then mailOrderValue = New MailOrder
            End If
        End Set
    End Property

    ''' <summary>
    ''' PST tax collected on transaction.
    ''' </summary>
    <Description("PST tax collected on transaction.")> _
    Public Property PSTTaxAmount() As Decimal
        Get
            Return pSTTaxAmountValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            pSTTaxAmountValue = Value
            ' The flag is cleared through the HasNoPstTax property and is never set back to True
            ' here. For example, setting 2.50 makes HasNoPstTax False, and a later value of 0
            ' leaves it False.
            If Value > 0 Then
                HasNoPstTax = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' GST tax collected on transaction.
    ''' </summary>
    <Description("GST tax collected on transaction.")> _
    Public Property GSTTaxAmount() As Decimal
        Get
            Return gSTTaxAmountValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            gSTTaxAmountValue = Value
            ' This follows the PST rule: a positive GST amount clears HasNoGstTax, while zero or a
            ' negative amount leaves the flag as it was.
            If Value > 0 Then
                HasNoGstTax = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Length of time (in seconds) transaction took to be completed.
    ''' </summary>
    <Description("Length of time (in seconds) transaction took to be completed.")> _
    Public Property TransactionSeconds() As Integer
        Get
            Return transactionSecondsValue
        End Get
        Set(ByVal Value As Integer)
            ' No range check is applied, so negative durations are stored as given.
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            transactionSecondsValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Drawer id.
    ''' </summary>
    <Description("_Drawer id.")> _
    Public Property DrawerId() As Integer
        Get
            Return drawerIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            drawerIdValue = Value
        End Set
    End Property
#End Region

End Class


''' <summary>
''' A collection of _TransactionHeaders.
''' </summary>
<ComClass(TransactionHeaderCollection.ClassId, TransactionHeaderCollection.InterfaceId, TransactionHeaderCollection.EventsId)> _
Public Class TransactionHeaderCollection
    Inherits CollectionBase
#Region " COM "
    ''' <summary>
    ''' These GUIDs play the same COM registration role for the collection class.
    ''' </summary>
    Public Const ClassId As String = "BCA1AFF4-6FD5-42c3-9262-C52FC8054896"
    Public Const InterfaceId As String = "4E2F3FB1-CB2B-4c15-83F0-5B29E35AFB54"
    Public Const EventsId As String = "F191C8D7-C911-49fe-9C4C-6AC0A5639D7F"
#End Region

#Region " Constructors "
    Public Sub New()
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Returns the current TransactionHeader in the collection pointed by the current position.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As TransactionHeader
        Get
            ' The cast throws if the stored item is not a TransactionHeader, and an index outside
            ' 0 to Count - 1 raises the list's ArgumentOutOfRangeException.
            Return CType(List.Item(index), TransactionHeader)
        End Get
    End Property


    ''' <summary>
    ''' Returns the same value as Count under a separate name.
    ''' </summary>
    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return Count
        End Get
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' Inserts a new _TransactionHeader at the end of the collection.
    ''' </summary>
    Public Sub Add(ByVal TransactionHeader As TransactionHeader)
        ' Duplicates are not checked, so the same header instance can be added more than once.
        List.Add(TransactionHeader)
    End Sub

    ''' <summary>
    ''' Insert a new TransactionHeader at the position set by index parameter.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal TransactionHeader As TransactionHeader)
        ' An index equal to Count appends the item, and anything outside 0 to Count raises the
        ' list's exception.
        List.Insert(index, TransactionHeader)
    End Sub

    ''' <summary>
    ''' Removes the transaction header at the position set by index parameter.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Valid indexes run from 0 to Count - 1. With three items, an index of 3 or -1 is rejected
        ' here with an ApplicationException before RemoveAt is reached.
        If index > Count - 1 Or index < 0 Then
            Throw New System.ApplicationException(StringTable.Decode("ᒲᓗᓍᓎᓡᒉᓗᓘᓝᒉᓟᓊᓕᓒᓍᒊ"))
        Else
            List.RemoveAt(index)
        End If
    End Sub


#End Region

End Class
