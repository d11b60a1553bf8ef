' Holds one appointment detail row as a COM-visible object. Load copies the row's column values
' in, and Populate writes them back to a row, while BaseObject handles the id, the deleted date
' and the object state. Load fills the fields directly and then calls the base Load, so no setter
' validation runs and the final state comes from the base. Each row-field setter moves an Unchange
' object to Change. The time and length setters reject out-of-range values with
' InvalidValueException.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' One appointment detail row. Changing any of these
''' GUIDs breaks COM clients registered against the old ones.
''' </summary>
<ComClass(AppointmentDetail.ClassId, AppointmentDetail.InterfaceId, AppointmentDetail.EventsId)> _
Public Class AppointmentDetail
    Inherits BaseObject

#Region " COM GUIDs "
    Public Const ClassId As String = "7082E38F-8290-44a2-B964-FCB875A7A98D"
    Public Const InterfaceId As String = "0CC7FC24-9066-4e5c-8530-CB1A786A12DF"
    Public Const EventsId As String = "5724CB68-08C2-4644-A3D1-C5DCC9159E38"
#End Region

#Region "Local Variables"
    ''' <summary>
    ''' Time strings start empty rather than Nothing, so Trim works on them before Load or a setter
    ''' assigns them; the collection's Add calls StartTime.Trim on new items.
    ''' </summary>
    Protected startTimeValue As String = ""
    Protected standingHeaderIdValue As Int32
    Protected employeeIdValue As Int32
    Protected clientIdValue As Int32
    Protected serviceIdValue As Int32
    Protected startLengthValue As Decimal
    Protected gapLengthValue As Decimal
    Protected finishLengthValue As Decimal
    Protected appointmentTypeValue As Int32
    Protected hasCheckedInValue As Boolean
    Protected checkInTimeValue As String = ""
    Protected checkOutTimeValue As String = ""
    Protected resourceIdValue As Int32
    Protected genderIdValue As Int32
    Protected isNoShowValue As Boolean
    Protected isRunningLateValue As Boolean
#End Region

#Region "----------------COM Interface methods----------------"

    ''' <summary>
    ''' Once the object is in Delete state, any attempt to set the id is refused. Otherwise the base
    ''' setter applies its Add and Change rules to the new id.
    ''' </summary>
    <Description("The Id of the appointment detail.")> Public Overrides Property Id() As Int32
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Int32)

            If objectStateValue = Enums.ObjectState.Delete Then
                Throw New Exceptions.ObjectDeletedException(My.Resources.AppointmentDetail)
            Else
                MyBase.Id = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Delegates unchanged to the base setter. There, assigning a real date marks the object Delete
    ''' and assigning an empty date marks it Change.
    ''' </summary>
    <Description("The date the appointment detail was deleted from elvetia.")> Public Overrides Property DateDeleted() As Date
        Get
            Return MyBase.DateDeleted
        End Get
        Set(ByVal Value As Date)
            MyBase.DateDeleted = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here and in the base. Its value is set only by Load from the iGId column, and is 0
    ''' when that column is null.
    ''' </summary>
    Public Overrides ReadOnly Property GlobalId() As Int32
        Get
            Return MyBase.GlobalId
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the base setter, which rejects values outside the four known states.
    ''' </summary>
    <Description("The current ObjectState of the appointment detail.")> Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            MyBase.ObjectState = Value
        End Set
    End Property

    ''' <summary>
    ''' The base stamps Date.Now and sets Delete only if the object is not already deleted, so a
    ''' second call keeps the first deletion time.
    ''' </summary>
    <Description("Deletes the appointment detail and set datedeleted to today.")> Public Overrides Sub Delete()
        MyBase.Delete()
    End Sub

    ''' <summary>
    ''' Column values go straight into the fields through VB's implicit conversions and bypass the
    ''' setters. Times or lengths outside the setter ranges are kept as read, and no state change is
    ''' recorded here. MyBase.Load runs last and sets the id and the final Unchange, Add or Delete
    ''' state.
    ''' </summary>
    <Description("Reads the values from the datarow and initialize the appointment detail with them.")> Public Overrides Sub Load(ByVal row As DataRow)

        ' start properties
        startTimeValue = CType(row("chTimeStart"), String).Trim
        standingHeaderIdValue = row("iStandingHeaderId")
        employeeIdValue = row("iLookupDirectoryId")
        clientIdValue = row("iClientId")
        serviceIdValue = row("iServiceId")
        startLengthValue = row("nStartLength")
        gapLengthValue = row("nGapLength")
        finishLengthValue = row("nFinishLength")
        appointmentTypeValue = row("iAppointmentTypeId")
        hasCheckedInValue = row("bHasCheckedIn")
        ' Check-in and check-out times are trimmed, so a column holding only spaces becomes an
        ' empty string, which the setters treat as no time.
        checkInTimeValue = CType(row("chCITime"), String).Trim
        checkOutTimeValue = CType(row("chCOTime"), String).Trim
        resourceIdValue = row("iResourceHeaderId")
        genderIdValue = row("iGenderId")
        isNoShowValue = row("bIsNoShow")
        isRunningLateValue = row("bIsRunningLate")

        ' end properties

        MyBase.Load(row)
    End Sub

    ''' <summary>
    ''' Values are read through the property getters, so each is written exactly as Load or a setter
    ''' last stored it. The base call then writes dateDeleted only when the object is in Delete
    ''' state.
    ''' </summary>
    <Description("Populates the datarow with the current appointment detail values.")> Public Overrides Sub Populate(ByVal row As DataRow)
        row("chTimeStart") = StartTime
        row("iStandingHeaderId") = StandingHeaderId
        row("iLookupDirectoryId") = EmployeeId
        row("iClientId") = ClientId
        row("iServiceId") = ServiceId
        row("nStartLength") = StartLength
        row("nGapLength") = GapLength
        row("nFinishLength") = FinishLength
        row("iAppointmentTypeId") = AppointmentType
        row("bHasCheckedIn") = HasCheckedIn
        row("chCITime") = CheckInTime
        row("chCOTime") = CheckOutTime
        row("iResourceHeaderId") = ResourceId
        row("iGenderId") = Genderid
        row("bIsNoShow") = IsNoShow
        row("bIsRunningLate") = IsRunningLate

        MyBase.Populate(row)
    End Sub
#End Region

    <Description("Time of appointment. (Military format HHMM).")> Public Property StartTime() As String
        Get
            Return startTimeValue
        End Get
        Set(ByVal Value As String)
            ' The state flips to Change before validation runs. A rejected value therefore still
            ' leaves an Unchange object marked Change, while the stored time stays as it was.
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' check the start time
            Try
                ' The first two characters are the hour and the next two the minute. "0930" gives
                ' 9 and 30 and is stored; "2400" and "1260" fail the range check; "9:30" fails
                ' converting "9:". A string shorter than four characters, or Nothing, makes
                ' Substring throw, and characters after the fourth are never checked.
                Dim hour As Int32 = CType(Value.Substring(0, 2), Int32)
                Dim minute As Int32 = CType(Value.Substring(2, 2), Int32)

                If hour < 0 OrElse hour > 23 OrElse minute < 0 OrElse minute > 59 Then
                    Throw New Exceptions.InvalidValueException(My.Resources.StartTime)
                End If
            Catch
                ' The bare Catch turns every failure, including the range exception thrown just
                ' above, into one InvalidValueException, so callers see a single exception type.
                Throw New Exceptions.InvalidValueException(My.Resources.StartTime)
            End Try

            startTimeValue = Value
        End Set
    End Property

    <Description("Standing appointment header id. Foreign key to Standing Header iId.")> Public Property StandingHeaderId() As Int32
        Get
            Return standingHeaderIdValue
        End Get
        Set(ByVal Value As Int32)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            standingHeaderIdValue = Value
        End Set
    End Property

    <Description("Employee Id. Foreign key to Employee iId.")> Public Property EmployeeId() As Int32
        Get
            Return employeeIdValue
        End Get
        Set(ByVal Value As Int32)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            employeeIdValue = Value
        End Set
    End Property

    <Description("Client Id. Foreign key to Clients iId.")> Public Property ClientId() As Int32
        Get
            Return clientIdValue
        End Get
        Set(ByVal Value As Int32)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            clientIdValue = Value
        End Set
    End Property

    <Description("Service Id. Foreign key to Services iId.")> Public Property ServiceId() As Int32
        Get
            Return serviceIdValue
        End Get
        Set(ByVal Value As Int32)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            serviceIdValue = Value
        End Set
    End Property

    <Description("Start length for appointment.")> Public Property StartLength() As Decimal
        Get
            Return startLengthValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change

            ' Accepts 0 through 24 inclusive: 24 is stored, while 24.25 and -0.5 are rejected.
            ' GapLength and FinishLength apply the same range.
            If Value < 0 OrElse Value > 24 Then
                Throw New Exceptions.InvalidValueException(My.Resources.StartLength)
            End If

            startLengthValue = Value
        End Set
    End Property

    <Description("Gap length for appointment.")> Public Property GapLength() As Decimal
        Get
            Return gapLengthValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change

            If Value < 0 OrElse Value > 24 Then
                Throw New Exceptions.InvalidValueException(My.Resources.GapLength)
            End If

            gapLengthValue = Value
        End Set
    End Property

    <Description("Finish length for appointment.")> Public Property FinishLength() As Decimal
        Get
            Return finishLengthValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change

            If Value < 0 OrElse Value > 24 Then
                Throw New Exceptions.InvalidValueException(My.Resources.FinishLength)
            End If

            finishLengthValue = Value
        End Set
    End Property

    <Description("Appointment Type Id." & ChrW(160) & " Foreign key to Appointment Types iId.")> Public Property AppointmentType() As Int32
        Get
            Return appointmentTypeValue
        End Get
        Set(ByVal Value As Int32)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            appointmentTypeValue = Value
        End Set
    End Property

    <Description("Indicates whether the client has checked in for this service.")> Public Property HasCheckedIn() As Boolean
        Get
            Return hasCheckedInValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            hasCheckedInValue = Value
        End Set
    End Property

    <Description("Appointment check in time. (Military format HHMM).")> Public Property CheckInTime() As String
        Get
            Return checkInTimeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change

            ' A blank or spaces-only value skips validation and is stored as given, which clears
            ' the check-in time. A Nothing value throws NullReferenceException here, outside the
            ' Try, rather than InvalidValueException.
            If Value.Trim <> "" Then
                ' check the check in time
                Try
                    ' Uses the same HHMM parsing as StartTime: "1405" is accepted as 14 and 5, and
                    ' "1475" is rejected because 75 exceeds 59.
                    Dim hour As Int32 = CType(Value.Substring(0, 2), Int32)
                    Dim minute As Int32 = CType(Value.Substring(2, 2), Int32)

                    If hour < 0 OrElse hour > 23 OrElse minute < 0 OrElse minute > 59 Then
                        Throw New Exceptions.InvalidValueException(My.Resources.CheckInTime)
                    End If
                Catch
                    Throw New Exceptions.InvalidValueException(My.Resources.CheckInTime)
                End Try
            End If
            checkInTimeValue = Value
        End Set
    End Property

    <Description("Appointment check out time. (Military format HHMM).")> Public Property CheckOutTime() As String
        Get
            Return checkOutTimeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change

            ' As with CheckInTime, a blank value is stored without checks, so only non-blank
            ' check-out times must be valid HHMM.
            If Value.Trim <> "" Then
                ' check the check out time
                Try
                    Dim hour As Int32 = CType(Value.Substring(0, 2), Int32)
                    Dim minute As Int32 = CType(Value.Substring(2, 2), Int32)

                    If hour < 0 OrElse hour > 23 OrElse minute < 0 OrElse minute > 59 Then
                        Throw New Exceptions.InvalidValueException(My.Resources.CheckOutTime)
                    End If
                Catch
                    Throw New Exceptions.InvalidValueException(My.Resources.CheckOutTime)
                End Try
            End If

            checkOutTimeValue = Value
        End Set
    End Property

    <Description("Resource Id." & ChrW(160) & "Foreign key to Resource Header iId.")> Public Property ResourceId() As Int32
        Get
            Return resourceIdValue
        End Get
        Set(ByVal Value As Int32)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            resourceIdValue = Value
        End Set
    End Property

    <Description("Indicates gender preference for service. 0 indicates no preference." & ChrW(160) & " 1 indicates???.")> Public Property Genderid() As Int32
        Get
            Return genderIdValue
        End Get
        Set(ByVal Value As Int32)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            genderIdValue = Value
        End Set
    End Property

    <Description("Indicates whether the appointment was marked as a No Show.")> Public Property IsNoShow() As Boolean
        Get
            Return isNoShowValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            isNoShowValue = Value
        End Set
    End Property

    <Description("Indicates whether the appointment was marked as Running Late.")> Public Property IsRunningLate() As Boolean
        Get
            Return isRunningLateValue
        End Get
        Set(ByVal Value As Boolean)
            ' As in every field setter here, only an Unchange object moves to Change. Add and
            ' Delete states are left as they are, so editing a new or deleted object does not
            ' alter its pending action.
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            isRunningLateValue = Value
        End Set
    End Property

End Class
