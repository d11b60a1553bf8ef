' Maps one membership record between a DataRow and typed properties on top of BaseObject. Load
' reads each column, looked up by a decoded name, into a protected field and then lets the base
' class read its own columns. Populate writes the same columns back through the public properties
' before calling the base. Every property setter marks a loaded, unchanged object as changed,
' using the object state inherited from BaseObject. The expiration date passes through ProcessDate
' whenever it is loaded, read or assigned.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.ComponentModel

<ComClass(Membership.ClassId, Membership.InterfaceId, Membership.EventsId)> _
Public Class Membership
    Inherits BaseObject

    Public Sub New()
        MyBase.New()
    End Sub

#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "DB297E62-16B8-48c3-AADA-23404772953D"
    Public Const InterfaceId As String = "16672B1D-314C-441f-AC4F-0B6B464D6393"
    Public Const EventsId As String = "BB32A45A-CA6B-4724-9136-CD0DE9B80C7E"
#End Region

#Region "Private Properties/Data Members"

    ''' <summary>
    ''' The fields are Protected, so a derived class that assigns them directly skips the
    ''' Unchange-to-Change step the property setters perform.
    ''' </summary>
    Protected membershipTypeIdValue As Integer
    Protected clientIdValue As Integer
    Protected employeeIdValue As Integer
    Protected priceValue As Decimal
    Protected expirationDateValue As Date
    Protected memberNumberValue As String = StringTable.Decode("")
    ''' <summary>
    ''' The three week counts are Byte and hold 0 to 255; CByte in Load throws OverflowException for
    ''' a stored value outside that range.
    ''' </summary>
    Protected billFrequencyInWeeksValue As Byte
    Protected preBillNumberOfWeeksValue As Byte
    Protected membershipStoppedAfterXWeeksValue As Byte

#End Region

#Region "Object Properties"

    <Description("The Id of the Membership.")> _
    Public Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Assigning an Id to an object already marked Delete throws ObjectDeletedException; in
            ' any other state the base Id receives 0.
            If Me.objectStateValue = ObjectState.Delete Then
                Throw New Exceptions.ObjectDeletedException(StringTable.Decode("ObjectDeletedError"))
            End If
            MyBase.Id = 0 'This will always be set in the database.
        End Set
    End Property

    <Description("The current ObjectState of the Membership.")> _
    Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            ' Whatever state is passed in, the base ObjectState becomes Add; the property setters
            ' below write objectStateValue directly and do not go through this setter.
            MyBase.ObjectState = Enums.ObjectState.Add 'Always start out as an add the first time.
        End Set
    End Property

    <Description("Reads the values from the datarow and initialize the membership with them.")> _
    Public Overrides Sub Load(ByVal row As DataRow)
        ' Each column is read by a decoded name. A missing column makes the DataRow indexer throw,
        ' and a DBNull value makes the conversion throw InvalidCastException, leaving the fields
        ' assigned before it already overwritten.
        membershipTypeIdValue = CInt(row(StringTable.Decode("ᓒᒶᓎᓖᓋᓎᓛᓜᓑᓒᓙᒲᓍ")))
        clientIdValue = CInt(row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")))
        employeeIdValue = CInt(row(StringTable.Decode("ᓒᓎᓖᓙᓒᓍ")))
        priceValue = CDec(row(StringTable.Decode("ᓗᒹᓛᓒᓌᓎ")))
        ' ProcessDate is applied here and again in the ExpirationDate getter and setter, so the
        ' field holds a processed date whether it came from the row or from a caller.
        expirationDateValue = ProcessDate(CDate(row(StringTable.Decode("ᓍᒮᓡᓙᓒᓛᓊᓝᓒᓘᓗ"))))
        ' Trim removes surrounding spaces, so a loaded member number can differ in length from the
        ' stored column value.
        memberNumberValue = CStr(row(StringTable.Decode("ᓌᒶᓎᓖᓋᓎᓛᒷᓞᓖᓋᓎᓛ"))).Trim()
        billFrequencyInWeeksValue = CByte(row(StringTable.Decode("ᓗᒫᓒᓕᓕᒯᓛᓎᓚᓞᓎᓗᓌᓢ")))
        preBillNumberOfWeeksValue = CByte(row(StringTable.Decode("ᓗᒹᓛᓎᒫᓒᓕᓕ")))
        membershipStoppedAfterXWeeksValue = CByte(row(StringTable.Decode("ᓗᒼᓝᓘᓙᒶᓎᓖᓋᓎᓛᓜᓑᓒᓙ")))

        ' The fields are assigned directly rather than through the properties, so loading does not
        ' itself move the object from Unchange to Change.
        MyBase.Load(row) 'Now populate anything that is embedded in this object.
    End Sub

    <Description("Populates the datarow with the current membership values.")> _
    Public Overrides Sub Populate(ByVal row As DataRow)
        ' The values are read through the public properties, so ExpirationDate passes through
        ' ProcessDate once more before it reaches the row. The same nine columns that Load reads
        ' are written.
        row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")) = ClientId
        row(StringTable.Decode("ᓒᓎᓖᓙᓒᓍ")) = EmployeeId
        row(StringTable.Decode("ᓒᒶᓎᓖᓋᓎᓛᓜᓑᓒᓙᒲᓍ")) = MembershipTypeId
        row(StringTable.Decode("ᓗᒹᓛᓒᓌᓎ")) = Price
        row(StringTable.Decode("ᓍᒮᓡᓙᓒᓛᓊᓝᓒᓘᓗ")) = ExpirationDate
        row(StringTable.Decode("ᓌᒶᓎᓖᓋᓎᓛᒷᓞᓖᓋᓎᓛ")) = MemberNumber
        row(StringTable.Decode("ᓗᒫᓒᓕᓕᒯᓛᓎᓚᓞᓎᓗᓌᓢ")) = BillFrequencyInWeeks
        row(StringTable.Decode("ᓗᒹᓛᓎᒫᓒᓕᓕ")) = PreBillNumberOfWeeks
        row(StringTable.Decode("ᓗᒼᓝᓘᓙᒶᓎᓖᓋᓎᓛᓜᓑᓒᓙ")) = MembershipStoppedAfterXWeeks

        MyBase.Populate(row)
    End Sub

    <Description("Foreign key to Membership Type iId.")> _
    Public Property MembershipTypeId() As Integer
        Get
            Return membershipTypeIdValue
        End Get
        Set(ByVal Value As Integer)
            ' A setter moves the state from Unchange to Change even when the new value equals the
            ' old one. An object in Add or Delete keeps its state, so a new membership stays Add
            ' however many properties are set. The same rule is repeated in each setter below.
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            membershipTypeIdValue = value
        End Set
    End Property

    <Description("Foreign key to Clients iId.")> _
    Public Property ClientId() As Integer
        Get
            Return clientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            clientIdValue = value
        End Set
    End Property

    <Description("Foreign key to Employee iId.")> _
    Public Property EmployeeId() As Integer
        Get
            Return employeeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            employeeIdValue = value
        End Set
    End Property

    <Description("Membership price.")> _
    Public Property Price() As Decimal
        Get
            Return priceValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            priceValue = value
        End Set
    End Property

    <Description("Expiration Date.")> _
    Public Property ExpirationDate() As Date
        Get
            Return ProcessDate(expirationDateValue)
        End Get
        Set(ByVal Value As Date)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            expirationDateValue = ProcessDate(value)
        End Set
    End Property

    <Description("Membership Number.")> _
    Public Property MemberNumber() As String
        Get
            Return memberNumberValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            ' Unlike Load, nothing here trims or checks the value, so a caller can store Nothing
            ' or a padded number.
            memberNumberValue = value
        End Set
    End Property

    <Description("How often the member gets billed for their membership. Number of weeks.")> _
    Public Property BillFrequencyInWeeks() As Byte
        Get
            Return billFrequencyInWeeksValue
        End Get
        Set(ByVal Value As Byte)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            billFrequencyInWeeksValue = value
        End Set
    End Property

    <Description("How many weeks before the bill date to send the bill.")> _
    Public Property PreBillNumberOfWeeks() As Byte
        Get
            Return preBillNumberOfWeeksValue
        End Get
        Set(ByVal Value As Byte)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            preBillNumberOfWeeksValue = value
        End Set
    End Property

    <Description("Membership is stopped after specified number of weeks.")> _
    Public Property MembershipStoppedAfterXWeeks() As Byte
        Get
            Return membershipStoppedAfterXWeeksValue
        End Get
        Set(ByVal Value As Byte)
            If objectStateValue = ObjectState.Unchange Then
                objectStateValue = ObjectState.Change
            End If
            membershipStoppedAfterXWeeksValue = value
        End Set
    End Property

#End Region

End Class
