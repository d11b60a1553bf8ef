' Holds one mail order record as a COM-visible object on BaseObject, carrying a ship-to client,
' instruction notes, a tax rate and a shipped date. Load copies the four columns into fields,
' trims Memo, passes dateShipped through ProcessDate, and then lets the base class read the row.
' Populate writes the same columns back through the properties before calling the base. Each
' setter in the second Properties region moves an Unchange object to Change; Load bypasses the
' setters and leaves the state alone.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<ComClass(MailOrder.ClassId, MailOrder.InterfaceId, MailOrder.EventsId)> _
Public Class MailOrder
    Inherits BaseObject

#Region " GUIDs "

    Public Const ClassId As String = "6A13ECAB-CD0E-498b-977A-152630FD2EAA"
    Public Const InterfaceId As String = "5093259C-2B4E-40c1-AD49-CFD6F04ADEBE"
    Public Const EventsId As String = "037AE2D5-5C01-4333-96FB-E083313953C8"

#End Region

#Region " Member Variables "

    Protected shipToClientIdValue As Integer

    ''' <summary>
    ''' Starts as an empty string, so InstructionNotes does not return Nothing on a new object.
    ''' </summary>
    Protected InstructionNotesValue As String = ""

    Protected taxRateValue As Decimal

    Protected shippedDateValue As Date

#End Region

#Region " Properties "

    <Description("The Id of the mail order.")> _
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


    <Description("The current ObjectState of mail order.")> _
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

    <Description("Reads the values from the datarow and initialize the mail order with them.")> _
    Public Overloads Overrides Sub Load(ByVal row As DataRow)

        ' Load Main Object
        shipToClientIdValue = CType(row("iiShipToClientId"), Integer)
        ' CType on a DBNull Memo raises InvalidCastException. The text is trimmed here but not in
        ' the InstructionNotes setter.
        InstructionNotesValue = CType(row("Memo"), String).Trim()
        taxRateValue = CType(row("mTaxRate"), Decimal)
        ' The shipped date goes through ProcessDate here and in both accessors of ShippedDate.
        shippedDateValue = ProcessDate(CType(row("dateShipped"), Date))

        ' The base class reads its own columns after this class's four fields are filled.
        MyBase.Load(row)

    End Sub

    <Description("Populates the datarow with the current mail order values.")> _
    Public Overloads Overrides Sub Populate(ByVal row As DataRow)

        ' Put Main Object in datarow
        row("iiShipToClientId") = ShipToclientId
        ' InstructionNotes is stored in the Memo column, the same column Load trims on the way in.
        row("Memo") = InstructionNotes
        row("mTaxRate") = TaxRate
        row("dateShipped") = ShippedDate

        ' The base class writes its columns after this class's columns, in the same order as Load.
        MyBase.Populate(row)

    End Sub
#End Region

#Region " Properties "


    <Description("Ship To Client Id. Foreign key to Client iId.")> _
    Public Property ShipToClientId() As Integer
        Get

            Return shipToClientIdValue
        End Get
        Set(ByVal Value As Integer)
            ' Only Unchange is moved to Change, so an object in another state, such as Add, keeps
            ' that state.
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            shipToClientIdValue = Value

        End Set
    End Property

    <Description("Instruction notes.")> _
    Public Property InstructionNotes() As String
        Get
            Return InstructionNotesValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            InstructionNotesValue = Value
        End Set
    End Property


    <Description("Tax rate.")> _
    Public Property TaxRate() As Decimal
        Get

            Return taxRateValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If

            taxRateValue = Value

        End Set
    End Property


    <Description("Shipped date.")> _
         Public Property ShippedDate() As Date
        Get
            ' ProcessDate is applied both when the date is stored and when it is read.
            Return ProcessDate(shippedDateValue)
        End Get
        Set(ByVal Value As Date)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            shippedDateValue = ProcessDate(Value)
        End Set
    End Property

#End Region

End Class
