' Represents one appointment record and its list of detail rows for the BaseObject-based data
' layer. Load fills the header fields from one DataRow and then passes the row to the base class.
' LoadDetails is a separate call: it turns each row of a detail table into an AppointmentDetail,
' appends it, and also takes the appointment date from those rows. Every date goes through the
' inherited ProcessDate both when it is stored and when it is read. Each setter stores its value
' and moves an Unchange object to Change, which marks which loaded records were edited.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlTypes

<Microsoft.VisualBasic.ComClass("6F961B3C-D7F8-431b-9505-06DF59F808E8", "FAB23FE3-F3FB-45a8-9E20-5D191B66016A", "07BCF324-38FC-46d2-AF32-C200C82E7F0E")> _
Public Class Appointment
       Inherits Objects.BaseObject

#Region " Class Support Code "
       ''' <summary>
       ''' These constants must match the GUIDs in the ComClass attribute above, because together
       ''' they set the COM class, interface and events identities.
       ''' </summary>
       Public Const ClassId As String = "6F961B3C-D7F8-431b-9505-06DF59F808E8"
       Public Const InterfaceId As String = "FAB23FE3-F3FB-45a8-9E20-5D191B66016A"
       Public Const EventsId As String = "07BCF324-38FC-46d2-AF32-C200C82E7F0E"

       ''' <summary>
       ''' Load assigns these Protected fields directly, so a freshly loaded object keeps whatever
       ''' state the base load leaves it in rather than being marked changed.
       ''' </summary>
       Protected payingClientIdValue As Integer
       Protected notesValue As String = ""
       ''' <summary>
       ''' Load never reads this field. Only LoadDetails or the AppointmentDate setter set it, so
       ''' after Load alone it holds the default Date value.
       ''' </summary>
       Protected appointmentDateValue As Date
       Protected bookedOnValue As Date
       Protected lastChangedValue As Date
       Protected bookedByLoginIdValue As Integer
       Protected lastChangedByLoginIdValue As Integer
       Protected preBookValue As Boolean
       Protected bookedOnLineValue As Boolean
       Protected totalTimeToBookValue As Integer
       Protected isClassValue As Boolean
       Protected chargeApptToRoomValue As Boolean
       Protected confirmationTypesValue As String = ""

       ''' <summary>
       ''' The collection is created along with the object, so LoadDetails can append to it without
       ''' any prior assignment.
       ''' </summary>
       Protected appointmentDetailsValue As New AppointmentDetailCollection

#Region " Related Properties "

       ''' <summary>
       ''' List of appointment details.
       ''' </summary>
       <Description("List of appointment details.")> _
       Public Property AppointmentDetails() As AppointmentDetailCollection
           Get
               Return Me.appointmentDetailsValue
           End Get
           Set(ByVal value As AppointmentDetailCollection)
               ' Replacing the collection leaves ObjectState unchanged, and LoadDetails appends to
               ' whatever collection is assigned here.
               Me.appointmentDetailsValue = value
           End Set
       End Property

#End Region

#Region " Object Id Property "

       ''' <summary>
       ''' The global Id of the object within datastore.
       ''' </summary>
       <Description("The Id of the appointment.")> _
       Public Overrides Property Id() As Integer
           Get
               Return MyBase.Id
           End Get
           Set(ByVal Value As Integer)
               ' Assigning an Id to a deleted appointment raises ObjectDeletedException before the
               ' base value changes; in every other state the value goes straight to the base.
               If Me.objectStateValue = Enums.ObjectState.Delete Then
                   Throw New Exceptions.ObjectDeletedException("You cannot set the Id of a deleted object.")
               End If
               MyBase.Id = Value
           End Set
       End Property

#End Region

#Region " Object DateDeleted Property "

       ''' <summary>
       ''' The Date/Time the object was deleted in datastore.
       ''' </summary>
       <Description("The date the appointment was deleted from elvetia.")> _
       Public Overrides Property DateDeleted() As Date
           Get
               Return MyBase.DateDeleted
           End Get
           Set(ByVal Value As Date)
               MyBase.DateDeleted = Value
           End Set
       End Property

#End Region

#Region " Object GlobalId Property "

       ''' <summary>
       ''' The global Id of the object within datastore.
       ''' </summary>
       Public Overrides ReadOnly Property GlobalId() As Integer
           Get
               Return MyBase.GlobalId
           End Get
       End Property

#End Region

#Region " Object ObjectState Property "

       <Description("The current ObjectState of the appointment.")> _
       Public Overrides Property ObjectState() As Objects.Enums.ObjectState
           Get
               Return MyBase.ObjectState
           End Get
           Set(ByVal Value As Objects.Enums.ObjectState)
               ' The setter hands any value through to the base, so a caller can put the object
               ' into any state, including back to Unchange.
               MyBase.ObjectState = Value

           End Set
       End Property

#End Region

#Region " Object Load from Datarow and Save Datarow Code "

       ''' <summary>
       ''' Deletes the object from datastore.
       ''' </summary>
       <Description("Deletes the appointment and set datedeleted to today.")> _
       Public Overrides Sub Delete()
           MyBase.Delete()

       End Sub

       ''' <summary>
       ''' Populate a object instance's values with values from a DataRow.
       ''' </summary>
       <Description("Reads the values from the datarow and initialize the appointment with them.")> _
       Public Overrides Sub Load(ByVal row As System.Data.DataRow)

           ' CType on a DBNull column value throws InvalidCastException, so every column read here
           ' must be non-null. Notes and confirmation types are trimmed on the way in.
           payingClientIdValue = CType(row.Item(StringTable.Decode("ᓒᒹᓊᓢᒬᓕᒲᓍ")), Integer)
           notesValue = CType(row.Item(StringTable.Decode("ᓖᒪᓙᓙᒷᓘᓝᓎᓜ")), String).Trim
           ' Both timestamps pass through ProcessDate here as well as in their getters and
           ' setters, so a stored date has been processed on every path.
           bookedOnValue = Me.ProcessDate(CType(row.Item(StringTable.Decode("ᓝᒸᓛᓒᓐᒭᓊᓝᓎᒽᓒᓖᓎ")), Date))
           lastChangedValue = Me.ProcessDate(CType(row.Item(StringTable.Decode("ᓝᒵᓊᓜᓝᒬᓑᓐ")), Date))
           bookedByLoginIdValue = CType(row.Item(StringTable.Decode("ᓒᒸᓛᓒᓐᒵᓘᓐᓒᓗ")), Integer)
           lastChangedByLoginIdValue = CType(row.Item(StringTable.Decode("ᓒᒵᓊᓜᓝᒵᓘᓐᓒᓗ")), Integer)
           ' The flag columns are converted with CType to Boolean, so each must hold a value that
           ' converts to Boolean.
           preBookValue = CType(row.Item(StringTable.Decode("ᓕᒹᓛᓎᒫᓘᓘᓔ")), Boolean)
           bookedOnLineValue = CType(row.Item(StringTable.Decode("ᓕᒼᓘᓕᓊ")), Boolean)
           totalTimeToBookValue = CType(row.Item(StringTable.Decode("ᓒᒼᓎᓌᓘᓗᓍᓜ")), Integer)
           isClassValue = CType(row.Item(StringTable.Decode("ᓕᒬᓕᓊᓜᓜ")), Boolean)
           chargeApptToRoomValue = CType(row.Item(StringTable.Decode("ᓕᒹᓘᓜᓝ")), Boolean)
           confirmationTypesValue = CType(row.Item(StringTable.Decode("ᓌᒬᓘᓗᓏᓒᓛᓖᓊᓝᓒᓘᓗ")), String).Trim


           ' The base class loads its own fields from the same row after this class's fields are
           ' set.
           MyBase.Load(row)

       End Sub

       ''' <summary>
       ''' Populates the Appointment Details Collection.
       ''' </summary>
       <Description("Populates the Appointment Details Collection.")> _
       Public Sub LoadDetails(ByVal dtData As DataTable)

           ' The appointment date is read from every row, so after the loop it holds the last
           ' row's date. For example, with three rows dated in turn, the third date wins. An empty
           ' table leaves both the date and the collection as they were. The collection is never
           ' cleared, so calling this twice appends the rows a second time.
           For Each row As DataRow In dtData.Rows

               ' Writing the field directly skips the Unchange-to-Change step the AppointmentDate
               ' setter would perform.
               appointmentDateValue = Me.ProcessDate(CType(row.Item(StringTable.Decode("ᓍᒭᓊᓝᓎ")), Date))

               ' Each detail object reads its own columns from the same row that supplied the
               ' date.
               Dim objAppointmentDetail As New AppointmentDetail
               objAppointmentDetail.Load(row)
               AppointmentDetails.Add(objAppointmentDetail)

           Next

       End Sub

#End Region

#End Region

#Region " Exposed Methods "


#End Region

#Region " Object Public Properties "


#Region " PayingClientId Public Property "
       <Description("Foreign key to Clients iId.")> _
       Public Property PayingClientId() As Integer
           Get
               Return payingClientIdValue
           End Get
           Set(ByVal Value As Integer)
               ' This setter stores the value and moves only an Unchange object to Change. An
               ' appointment in Add stays Add and one in Delete stays Delete. Every setter below
               ' repeats this rule.
               Me.payingClientIdValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " Notes Public Property "
       <Description("Appointment Notes.")> _
       Public Property Notes() As String
           Get
               Return notesValue
           End Get
           Set(ByVal Value As String)
               ' Notes set here are stored as given, while Load trims the column value.
               Me.notesValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " AppointmentDate Public Property "
       <Description("Appointment Date.")> _
       Public Property AppointmentDate() As Date
           Get
               ' ProcessDate runs again on read, even though every path that stores the field has
               ' already applied it.
               Return Me.ProcessDate(appointmentDateValue)

           End Get
           Set(ByVal value As Date)
               ' The incoming date is processed before it is stored. The state then follows the
               ' same Unchange-to-Change rule as the other setters.
               Me.appointmentDateValue = Me.ProcessDate(value)
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " BookedOn Public Property "
       <Description("Date/Time appointment was booked.")> _
       Public Property BookedOn() As Date
           Get
               ' Like AppointmentDate, BookedOn applies ProcessDate on both get and set.
               Return Me.ProcessDate(bookedOnValue)

           End Get
           Set(ByVal Value As Date)
               Me.bookedOnValue = Me.ProcessDate(Value)
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " LastChanged Public Property "
       <Description("Date/Time appointment was last changed.")> _
       Public Property LastChanged() As Date
           Get
               ' LastChanged changes only when a caller sets it. Editing other properties leaves
               ' this value alone.
               Return Me.ProcessDate(lastChangedValue)

           End Get
           Set(ByVal Value As Date)
               Me.lastChangedValue = Me.ProcessDate(Value)
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " BookedByLoginId Public Property "
       <Description("Foreign key to Logins iId.")> _
       Public Property BookedByLoginId() As Integer
           Get
               Return bookedByLoginIdValue
           End Get
           Set(ByVal Value As Integer)
               Me.bookedByLoginIdValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " LastChangedByLoginId Public Property "
       <Description("Foreign key to Logins iId.")> _
       Public Property LastChangedByLoginId() As Integer
           Get
               Return lastChangedByLoginIdValue
           End Get
           Set(ByVal Value As Integer)
               ' Only the stored id changes here. The id that Load read from the row is
               ' overwritten, and nothing else is updated with it.
               Me.lastChangedByLoginIdValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " PreBook Public Property "
       <Description("Indicates whether the appointment was pre-booked.")> _
       Public Property PreBook() As Boolean
           Get
               Return preBookValue
           End Get
           Set(ByVal Value As Boolean)
               Me.preBookValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " BookedOnLine Public Property "
       <Description("Indicates whether the appointment was booked online.")> _
       Public Property BookedOnLine() As Boolean
           Get
               Return bookedOnLineValue
           End Get
           Set(ByVal Value As Boolean)
               Me.bookedOnLineValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " TotalTimeToBook Public Property "
       <Description("Total number of seconds taken to book appointment.")> _
       Public Property TotalTimeToBook() As Integer
           Get
               Return totalTimeToBookValue
           End Get
           Set(ByVal Value As Integer)
               ' The value is stored exactly as given, with no range check, so zero or a negative
               ' number is kept as is.
               Me.totalTimeToBookValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " IsClass Public Property "
       <Description("Indicates whether the appointment record belongs to a class.")> _
       Public Property IsClass() As Boolean
           Get
               Return isClassValue
           End Get
           Set(ByVal Value As Boolean)
               Me.isClassValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " ChargeApptToRoom Public Property "
       <Description("Indicates whether the appointment is to be posted to the hotel. (PMS version ONLY).")> _
       Public Property ChargeApptToRoom() As Boolean
           Get
               Return chargeApptToRoomValue
           End Get
           Set(ByVal Value As Boolean)
               ' The flag is stored as given. The Unchange-to-Change rule is the only side effect.
               Me.chargeApptToRoomValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#Region " ConfirmationTypes Public Property "
       <Description("Appointment confirmation code.")> _
       Public Property ConfirmationTypes() As String
           Get
               Return confirmationTypesValue
           End Get
           Set(ByVal Value As String)
               ' The value is stored untrimmed, unlike the trimmed value Load reads from the row.
               Me.confirmationTypesValue = Value
               If Me.objectStateValue = Enums.ObjectState.Unchange Then
                   Me.objectStateValue = Enums.ObjectState.Change
               End If

           End Set
       End Property
#End Region


#End Region

   End Class
