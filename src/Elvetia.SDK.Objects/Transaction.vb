' Holds one sold product or service line (ids of product or service, employee, client and
' appointment type, plus unit price, quantity, per-unit employee and house charges, and two
' booking flags) and moves it to and from a DataRow. Load fills the fields straight from the row
' and Populate writes them back under the same column names, and each hands the row to BaseObject
' afterwards. The public setters move the shared objectStateValue from Unchange to Change. The Id
' and ObjectState setters ignore the value passed in. TransactionCollection is a typed,
' index-based list of these objects, and both classes are exposed to COM.
Option Explicit On 
Option Strict On

Imports System.ComponentModel

<ComClass("5A2F52F7-D547-4356-8EAC-C64AAA75624B", "B5AFA6B9-4973-4b82-954F-938E4543840E", "0F8D74D6-428F-4436-AD32-5B222BAB7B64")> _
Public Class Transaction
    Inherits BaseObject
    ''' <summary>
    ''' These three constants must match the GUIDs in the ComClass attribute above, which fix the
    ''' class, interface and events identity seen by COM clients.
    ''' </summary>
    Public Const ClassId As String = "5A2F52F7-D547-4356-8EAC-C64AAA75624B"
    Public Const InterfaceId As String = "B5AFA6B9-4973-4b82-954F-938E4543840E"
    Public Const EventsId As String = "0F8D74D6-428F-4436-AD32-5B222BAB7B64"

#Region "Data Members"

    ''' <summary>
    ''' Empty until loaded or set; after the setter runs it holds a single uppercase letter, "P" or
    ''' "S".
    ''' </summary>
    Protected transactionTypeValue As String = "" 'Product or Service Identifier
    Protected productServiceIdValue As Integer
    Protected employeeIdValue As Integer
    Protected clientIdValue As Integer
    Protected appointmentTypeIdValue As Integer
    Protected unitPriceValue As Decimal
    Protected quantityValue As Decimal
    Protected unitEmployeeChargeValue As Decimal
    Protected unitHouseChargeValue As Decimal
    Protected isPreBookedServiceValue As Boolean
    Protected isOnLineApptValue As Boolean

#End Region 'Data Members

#Region "Properties"


    <Description("The Id of ther tansaction.")> _
    Public Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' A Delete state blocks any assignment; otherwise the passed value is discarded and 0
            ' is stored, so assigning 42 leaves Id at 0.
            If objectStateValue = Enums.ObjectState.Delete Then
                Throw New Exceptions.ObjectDeletedException("Cannot change an Id when Object will be deleted")
            End If
            ' --- should be always 0 and handled from the database.
            MyBase.Id = 0
        End Set
    End Property

    ''' <summary>
    ''' The setter stores Add whatever is assigned, so assigning Change or Delete through this
    ''' property still yields Add; other states are reached only through objectStateValue directly.
    ''' </summary>
    <Description("The current ObjectState of tansaction.")> _
    Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            ' --- should be always Add and handled from the database.
            MyBase.ObjectState = Enums.ObjectState.Add
        End Set
    End Property

    <Description("Transaction Type, Product or Service.")> _
    Public Property TransactionType() As String
        Get
            Return transactionTypeValue
        End Get
        Set(ByVal Value As String)
            ' Only the first character counts after uppercasing, so "service" and "s" both pass
            ' while "x" throws InvalidValueException. The value must be non-empty, because
            ' Substring(0, 1) throws before the check on an empty string.
            Dim tempValue As String = Value.ToUpper()
            If tempValue.Substring(0, 1) <> "P" AndAlso tempValue.Substring(0, 1) <> "S" Then
                Throw New Exceptions.InvalidValueException("TransactionType", tempValue)
            End If
            ' Only Unchange becomes Change, so an object already in Add or Delete keeps that
            ' state. Every setter below follows the same rule.
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            ' Truncates to the letter, e.g. "Products" is stored as "P".
            transactionTypeValue = tempValue.Substring(0, 1)
        End Set
    End Property

    ''' <summary>
    ''' No check ties this id to TransactionType, so the caller must make the id agree with the
    ''' current type letter.
    ''' </summary>
    <Description("Product/Service Id." & ChrW(&HA0) & "Foreign key to products/services iId. Dependant on value of TransactionType property.")> _
    Public Property ProductServiceId() As Integer
        Get
            Return productServiceIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            productServiceIdValue = Value
        End Set
    End Property

    <Description("Foreign key to Employee iId.")> _
    Public Property EmployeeId() As Integer
        Get
            Return employeeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            employeeIdValue = Value
        End Set
    End Property

    <Description("Foreign key to Clients iId.")> _
    Public Property ClientId() As Integer
        Get
            Return clientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            clientIdValue = Value
        End Set
    End Property

    <Description("Foreign key to appointment type iId.")> _
    Public Property AppointmentTypeId() As Integer
        Get
            Return appointmentTypeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            appointmentTypeIdValue = Value
        End Set
    End Property

    <Description("Individual price of each Product. Includes any discounts or price changes.")> _
    Public Property UnitPrice() As Decimal
        Get
            Return unitPriceValue
        End Get
        Set(ByVal Value As Decimal)
            ' Any decimal is accepted here, including zero or negative amounts.
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            unitPriceValue = Value
        End Set
    End Property

    <Description("Quantity sold.")> _
    Public Property Quantity() As Decimal
        Get
            Return quantityValue
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal allows fractional quantities such as 1.5.
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            quantityValue = Value
        End Set
    End Property

    <Description("Employee charge for service.")> _
    Public Property UnitEmployeeCharge() As Decimal
        Get
            Return unitEmployeeChargeValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            unitEmployeeChargeValue = Value
        End Set
    End Property

    <Description("House charge for service.")> _
    Public Property UnitHouseCharge() As Decimal
        Get
            Return unitHouseChargeValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            unitHouseChargeValue = Value
        End Set
    End Property

    <Description("Indicates whether the service was prebooked.")> _
    Public Property IsPreBookedService() As Boolean
        Get
            Return isPreBookedServiceValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            isPreBookedServiceValue = Value
        End Set
    End Property

    <Description("Indicates whether the service was booked online.")> _
    Public Property IsOnLineAppt() As Boolean
        Get
            Return isOnLineApptValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then _
                objectStateValue = Enums.ObjectState.Change
            isOnLineApptValue = Value
        End Set
    End Property

#End Region 'Properties

#Region "Methods"

    <Description("Reads the values from the datarow and initialize the tansaction with them.")> _
    Public Overrides Sub Load(ByVal row As DataRow)
        ' Fields are assigned directly rather than through the setters, so loading never changes
        ' the object state. CStr, CInt, CDec and CBool throw on DBNull, so each of these columns
        ' needs a value. Trim removes padding so the stored type compares as the single letter the
        ' setter produces.
        transactionTypeValue = CStr(row("TransactionType")).Trim
        ' ProductServiceId is read from the InvoiceSequence column, and Populate writes it back to
        ' the same column, so the two mappings must change together.
        productServiceIdValue = CInt(row("InvoiceSequence"))
        employeeIdValue = CInt(row("EmpId"))
        clientIdValue = CInt(row("ClientId"))
        appointmentTypeIdValue = CInt(row("AppointmentTypeId"))
        unitPriceValue = CDec(row("UnitPrice"))
        quantityValue = CDec(row("Quantity"))
        unitEmployeeChargeValue = CDec(row("UnitEmpCharge"))
        unitHouseChargeValue = CDec(row("UnitHouseCharge"))
        isPreBookedServiceValue = CBool(row("IsPreBooked"))
        isOnLineApptValue = CBool(row("IsOnLineAppt"))
        ' The base class reads its own part of the row only after this class's fields are set.
        MyBase.Load(row)
    End Sub

    <Description("Populates the datarow with the current tansaction values.")> _
    Public Overrides Sub Populate(ByVal row As DataRow)
        ' Column names mirror Load exactly, so a Load followed by Populate writes the same values
        ' back to the row.
        row("TransactionType") = transactionTypeValue
        row("InvoiceSequence") = productServiceIdValue
        row("EmpId") = employeeIdValue
        ' This reads through the ClientId property, which returns clientIdValue, so the result
        ' matches writing the field directly.
        row("ClientId") = ClientId
        row("AppointmentTypeId") = appointmentTypeIdValue
        row("UnitPrice") = unitPriceValue
        row("Quantity") = quantityValue
        row("UnitEmpCharge") = unitEmployeeChargeValue
        row("UnitHouseCharge") = unitHouseChargeValue
        row("IsPreBooked") = CBool(isPreBookedServiceValue)
        row("IsOnLineAppt") = CBool(isOnLineApptValue)
        MyBase.Populate(row)
    End Sub

#End Region

End Class

<ComClass("476E1CC5-A9EB-4e52-8901-67B02F3E169E", "C728135B-C7E4-4120-BD2A-1FBCED87C1B2", "D13A4699-56ED-4d7d-A503-8761EFFC630C")> _
Public Class TransactionCollection
    Inherits System.Collections.CollectionBase
    Public Const ClassId As String = "476E1CC5-A9EB-4e52-8901-67B02F3E169E"
    Public Const InterfaceId As String = "C728135B-C7E4-4120-BD2A-1FBCED87C1B2"
    Public Const EventsId As String = "D13A4699-56ED-4d7d-A503-8761EFFC630C"

    Public Sub New()
        MyBase.New()
    End Sub

#Region " Members "

    ''' <summary>
    ''' The cast assumes every stored item is a Transaction, which Add and Insert enforce through
    ''' their parameter type. An index outside 0 to Count - 1 raises ArgumentOutOfRangeException
    ''' from the underlying list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Transaction
        Get
            Return CType(List.Item(index), Transaction)
        End Get
    End Property

    ''' <summary>
    ''' Returns the same number as the inherited Count.
    ''' </summary>
    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return MyBase.Count
        End Get
    End Property

    Public Sub Add(ByVal Transaction As Transaction)
        List.Add(Transaction)
    End Sub

    ''' <summary>
    ''' The index may range from 0 to Count, and Count appends at the end.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal Transaction As Transaction)
        List.Insert(index, Transaction)
    End Sub

    ''' <summary>
    ''' Valid indexes run from 0 to Count - 1. With three items, index 3 fails the first test (3
    ''' &gt; 2) and index -1 fails the second, and both raise ApplicationException instead of the
    ''' list's own exception.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            Throw New ApplicationException("Index not valid")
        Else
            List.RemoveAt(index)
        End If
    End Sub

#End Region

End Class
