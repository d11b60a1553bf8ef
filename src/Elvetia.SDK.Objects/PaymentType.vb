Option Strict On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Elvetia.SDK.Objects.Exceptions
Imports Elvetia.SDK.Connection

#Region "================================ PayMent Class Definition ================================"

#Region "Description"
''' <summary>
''' Payment Class Definition.
''' </summary>
''' <remarks>
''' Description:<br></br>
''' Represents the payment types used to pay for services. Use this class to define which methods have been used to compensated for a checkout.<br></br>
''' <br></br>
''' How to use:<example>
''' ' The follwoing code instansiates a new PaymentType and sets a few properties.
'''Dim testPaymentType as new PaymentType
'''testPaymentType.PaymentTypeId = 0 ' Payment type id.  Foreign key to Payment Types iId
'''testPaymentType.Amount = 0.000000 'Payment amount
'''testPaymentType.CreditAuthorizationId = 0 ' Credit card authorization record id. (Used in conjunction with Elvetia's Automated Credit Card Processing)
'''testPaymentType.PMSPostingId = 0 ' PMS Posting detail ID. (Used in conjunction with Elvetia's PMS (Property Management System) Interface)
'''</example></remarks>
#End Region

''' <summary>
''' ComClass exposes PaymentType to COM clients under the three GUIDs below.
''' </summary>
<ComClass(PaymentType.ClassId, PaymentType.InterfaceId, PaymentType.EventsId)> _
Public Class PaymentType
    Inherits Objects.BaseObject

#Region "Com Registration"
    ''' <summary>
    ''' COM clients bind to these GUIDs, so changing any of them breaks clients registered
    ''' against the current values.
    ''' </summary>
    Public Const ClassId As String = "6931666F-3526-4e4e-9855-70B5641E344B"
    Public Const InterfaceId As String = "067C222B-F2E9-4f43-B433-4F8B872E23E3"
    Public Const EventsId As String = "C5ED28B6-1453-48d3-BA52-B70F41A45C5A"
#End Region

#Region "Variable Declarations"
    Protected paymentTypeIdValue As Integer
    Protected amountValue As Decimal
    Protected creditAuthorizationIdValue As Integer
    Protected pMSPostingIdValue As Integer
#End Region
#Region "Constructor"
    ''' <summary>
    ''' PayMent class constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Properties"
    <Description("The Id of the payment type.")> _
    Public Overloads Overrides Property Id() As Integer
        Get
            ' The current state is passed to objectDeleter before the base Id is returned.
            objectDeleter(objectStateValue)
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Assigning an Id to a payment type in the Delete state throws
            ' ObjectDeletedException.
            If objectStateValue = Enums.ObjectState.Delete Then
                Throw New ObjectDeletedException("")
            Else
                MyBase.Id = 0
            End If
        End Set
    End Property
    <Description("The current ObjectState of payment type.")> _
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
    ''' Reads the values from the datarow and initialize the payment type with them. 
    ''' </summary>
    ''' <param name="row">Reference to a datarow.</param>
    <Description("Reads the values from the datarow and initialize the payment type with them.")> _
    Public Overrides Sub Load(ByVal row As DataRow)
        ' Fields are set directly, so loading leaves the state unchanged. A DBNull or an
        ' unconvertible value in any column throws on conversion.
        Me.paymentTypeIdValue = CType(row(Fields.iPaymentTypeId), Integer)
        Me.amountValue = CType(row(Fields.mAmount_), Decimal)
        Me.creditAuthorizationIdValue = CType(row(Fields.iCreditAuthorizationId), Integer)
        Me.pMSPostingIdValue = CType(row(Fields.iPMSPostingId), Integer)
        ' The base class reads its own columns after the payment fields.
        MyBase.Load(row)
    End Sub

    ''' <summary>
    ''' Populates the datarow with the current payment type values. 
    ''' </summary>
    ''' <param name="row">Reference to a datarow.</param>
    <Description("Populates the datarow with the current payment type values.")> _
    Public Overrides Sub Populate(ByVal row As DataRow)
        ' Written through the getters, which return the fields unchanged.
        row(Fields.iPaymentTypeId) = Me.PaymentTypeId
        row(Fields.mAmount_) = Me.Amount
        row(Fields.iCreditAuthorizationId) = Me.CreditAuthorizationId
        row(Fields.iPMSPostingId) = Me.PMSPostingId
        MyBase.Populate(row)
    End Sub
    <Description("Payment type id." & ChrW(160) & " Foreign key to Payment Types iId.")> _
    Public Property PaymentTypeId() As Integer
        Get
            Return Me.paymentTypeIdValue
        End Get
        Set(ByVal Value As Integer)
            ' Only Unchange moves to Change. A new payment type in Add stays Add, and
            ' assigning the value it already holds still marks it as changed.
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.paymentTypeIdValue = Value
        End Set
    End Property
    <Description("Payment amount.")> _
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
    <Description("Credit card authorization record id. (Used in conjunction with Elvetia's Automated Credit Card Processing).")> _
    Public Property CreditAuthorizationId() As Integer
        Get
            Return Me.creditAuthorizationIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.creditAuthorizationIdValue = Value
        End Set
    End Property
    <Description("PMS Posting detail ID. (Used in conjunction with Elvetia's PMS (Property Management System) Interface).")> _
    Public Property PMSPostingId() As Integer
        Get
            Return Me.pMSPostingIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            Me.pMSPostingIdValue = Value
        End Set
    End Property

#End Region
End Class


#End Region
