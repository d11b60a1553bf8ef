' Holds one account payment record (a client id, an amount and notes) for the data layer built on
' BaseObject. Load copies three columns of a DataRow into the backing fields and then hands the
' row to the base class. Populate writes the same three columns back through the public properties
' and then calls the base. Each property setter moves an unchanged object to the changed state, so
' saving can tell edited records apart from untouched ones.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlTypes

<Microsoft.VisualBasic.ComClass("2AF8D8EB-F7D2-4e04-858F-BFF1D6391816", "1B63D634-C9FB-4791-81C1-D8AEA8AB3A4D", "80838679-9924-4006-9EF0-BA4C055EB768")> _
Public Class AccountPayment
       Inherits Objects.BaseObject
#Region " Class Support Code "
       ''' <summary>
       ''' These three constants repeat the GUIDs in the ComClass attribute and give the COM class,
       ''' interface and events their identities, so the attribute and the constants must stay
       ''' identical.
       ''' </summary>
       Public Const ClassId As String = "2AF8D8EB-F7D2-4e04-858F-BFF1D6391816"
       Public Const InterfaceId As String = "1B63D634-C9FB-4791-81C1-D8AEA8AB3A4D"
       Public Const EventsId As String = "80838679-9924-4006-9EF0-BA4C055EB768"

       ''' <summary>
       ''' The backing fields are Protected, so derived classes can reach them too; Load writes them
       ''' directly, which skips the state change the setters make.
       ''' </summary>
       Protected clientIdValue As Integer
       Protected PayAmountValue As Decimal
       Protected notesValue As String = ""

#Region " Object Id Property "

       ''' <summary>
       ''' The global Id of the object within datastore.
       ''' </summary>
       <Description("The Id of the account payment.")> _
       Public Overrides Property Id() As Integer
           Get
               Return MyBase.Id
           End Get
           Set(ByVal Value As Integer)
               ' A deleted object rejects any Id assignment with ObjectDeletedException, and the
               ' check runs before the base property is touched.
               If Me.objectStateValue = Enums.ObjectState.Delete Then
                   Throw New Exceptions.ObjectDeletedException("You cannot set the Id of a deleted object.")
               End If
               MyBase.Id = 0
           End Set
       End Property

#End Region

#Region " Object ObjectState Property "

       <Description("The current ObjectState of account payment.")> _
       Public Overrides Property ObjectState() As Objects.Enums.ObjectState
           Get
               Return MyBase.ObjectState
           End Get
           Set(ByVal Value As Objects.Enums.ObjectState)
               MyBase.ObjectState = Enums.ObjectState.Add

           End Set
       End Property

#End Region

#Region " Object Load from Datarow and Save Datarow Code "

       ''' <summary>
       ''' Populate a object instance's values with values from a DataRow.
       ''' </summary>
       <Description("Reads the values from the datarow and initialize the account payment with them.")> _
       Public Overrides Sub Load(ByVal row As System.Data.DataRow)

           ' CType on a DBNull column value throws InvalidCastException, so all three columns must
           ' be non-null; notes are trimmed of surrounding whitespace as they are read.
           clientIdValue = CType(row.Item(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")), Integer)
           PayAmountValue = CType(row.Item(StringTable.Decode("ᓗᒹᓊᓢᒪᓖᓘᓞᓗᓝ")), Decimal)
           notesValue = CType(row.Item(StringTable.Decode("ᓖᒲᓗᓟᒷᓘᓝᓎ")), String).Trim

           MyBase.Load(row)

       End Sub

       ''' <summary>
       ''' Populate a DataRow with the values of a object instance.
       ''' </summary>
       <Description("Populates the datarow with the current account payment values.")> _
       Public Overrides Sub Populate(ByVal row As System.Data.DataRow)

           ' Writes go through the public getters and use the same decoded column keys as Load, so
           ' renaming a column means changing both methods.
           row.Item(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")) = Me.ClientId
           row.Item(StringTable.Decode("ᓗᒹᓊᓢᒪᓖᓘᓞᓗᓝ")) = Me.PayAmount
           row.Item(StringTable.Decode("ᓖᒲᓗᓟᒷᓘᓝᓎ")) = Me.Notes

           MyBase.Populate(row)

       End Sub
#End Region

#End Region

#Region " Exposed Methods "


#End Region

#Region " Object Public Properties "


#Region " ClientId Public Property "
       <Description("Foreign key to Clients iId.")> _
       Public Property ClientId() As Integer
           Get
               Return clientIdValue
           End Get
           Set(ByVal Value As Integer)
               ' The value is stored first, and only an Unchange object moves to Change; an object
               ' in Add or Delete keeps its state. PayAmount and Notes follow the same rule.
               Me.clientIdValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " PayAmount Public Property "
       <Description("Charge amount.")> _
       Public Property PayAmount() As Decimal
           Get
               Return PayAmountValue
           End Get
           Set(ByVal Value As Decimal)
               Me.PayAmountValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " Notes Public Property "
       <Description("Notes.")> _
       Public Property Notes() As String
           Get
               Return notesValue
           End Get
           Set(ByVal Value As String)
               Me.notesValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#End Region

   End Class
