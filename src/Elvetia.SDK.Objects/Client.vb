' Holds one client record as typed fields, filled in bulk from a DataRow by Load and then read or
' edited one value at a time through properties. Each setter for the fields declared here, except
' Age, first moves the inherited objectStateValue from Unchange to Change. That lets the base
' class tell an untouched record from an edited one. Load writes the fields directly without
' touching that state and then hands the row to the base Load. Date values pass through the
' inherited ProcessDate on load, on set and on get, and the Birthday setter also recomputes the
' stored age.
Imports Elvetia.SDK.Objects.Exceptions
Imports Elvetia.SDK.Objects.Enums

''' <summary>
''' Represents a Elvetia Client.
''' </summary>
<Microsoft.VisualBasic.ComClass(Client.ClassId, Client.InterfaceId, Client.EventsId)> _
Public Class Client
    Inherits BaseObject

    ''' <summary>
    ''' COM identities used by the ComClass attribute above: one for the class, one for its default
    ''' interface and one for its events interface. COM clients bind to these GUID strings, so
    ''' altering one breaks existing registrations and any caller built against it.
    ''' </summary>
    Public Const ClassId As String = "E7FC335C-20D3-4a19-A7B1-85EBC7607965"
    Public Const InterfaceId As String = "641E0CB9-A3FC-4a08-8F25-AF49CE452A51"
    Public Const EventsId As String = "69F0D5BE-C124-45fd-87BA-F52DBA49D359"

#Region "Elvetia Fields"

    ''' <summary>
    ''' String fields start as empty strings rather than Nothing, so a new, unloaded client returns
    ''' an empty string from each string property until Load or a setter changes it. The setters
    ''' themselves accept Nothing and store it as given.
    ''' </summary>
    Protected lastNameValue As String = ""
    Protected firstNameValue As String = ""
    Protected address1Value As String = ""
    Protected address2Value As String = ""
    Protected cityValue As String = ""
    Protected stateValue As String = ""
    Protected zipCodeValue As String = ""
    Protected postalSortCodeValue As String = ""
    ''' <summary>
    ''' Value-type fields without an initializer take their type defaults until Load or a setter
    ''' assigns them: False for Booleans, 0 for numbers and DateTime.MinValue for dates.
    ''' </summary>
    Protected isNonDeliverableAddressValue As Boolean
    Protected homeAreaCodeValue As String = ""
    Protected homePhoneNumberValue As String = ""
    Protected businessAreaCodeValue As String = ""
    Protected businessPhoneNumberValue As String = ""
    Protected businessExtensionValue As String = ""
    Protected firstVisitDateValue As System.DateTime
    Protected lastVisitDateValue As System.DateTime
    Protected numberOfVisitsValue As Integer
    Protected primaryEmployeeIdValue As Integer
    ''' <summary>
    ''' Age is written by three paths: the Age setter, the Birthday setter (which overwrites it with
    ''' a value computed from the birth date), and Load (which reads it from its own column without
    ''' recomputing it).
    ''' </summary>
    Protected ageValue As Int16
    Protected birthdayValue As System.DateTime
    Protected hasChildrenValue As Boolean
    Protected isMarriedValue As Boolean
    Protected isPrimaryResidenceValue As Boolean
    Protected anniversaryDateValue As System.DateTime
    ''' <summary>
    ''' Holds an Enums.Sex value; Load casts the row value into it without the range check that the
    ''' Sex setter applies.
    ''' </summary>
    Protected sexValue As Enums.Sex
    Protected checksAllowedValue As Boolean
    Protected noMailingsAllowedValue As Boolean
    Protected isInactiveValue As Boolean
    Protected displayNotesInRegisterValue As Boolean
    Protected confirmAppointmentsValue As Boolean
    Protected guestIdValue As Integer
    Protected hotelRoomNumberValue As String = ""
    Protected dateCreatedValue As System.DateTime
    Protected allowPointsValue As Boolean
    Protected displayNotesInAppointmentBookValue As Boolean
    Protected confirmationSequenceValue As String = ""
    Protected displayUDFInRegisterValue As Boolean
    Protected displayUDFInAppointmentBookValue As Boolean
    Protected lastChangedDateTimeValue As System.DateTime
    Protected notesValue As String = ""
    Protected licenseNumberValue As String = ""
    Protected emailAddressValue As String = ""
    Protected faxAreaCodeValue As String = ""
    Protected faxPhoneNumberValue As String = ""
    Protected cellAreaCodeValue As String = ""
    Protected cellPhoneNumberValue As String = ""
    Protected creditLimitValue As Decimal
    Protected termIdValue As Integer
    Protected referralTypeIdValue As Integer
    Protected referredByClientIdValue As Integer
    Protected dotNetPasswordValue As String = ""
    Protected canViewApptsOnlineValue As Boolean
    Protected canBookApptsOnlineValue As Boolean
    Protected allowAccountChargeValue As Boolean
    ''' <summary>
    ''' These confirmation fields carry explicit initializers equal to their defaults, so a new
    ''' client starts with emails off, each confirmation channel off and zero days in advance. Load
    ''' overwrites every one of them.
    ''' </summary>
    Protected sendEmailsValue As Boolean = False
    Protected confirmViaEmailValue As Boolean = False
    Protected confirmViaHomePhoneValue As Boolean = False
    Protected confirmViaBusinessPhoneValue As Boolean = False
    Protected confirmViaFaxValue As Boolean = False
    Protected confirmViaCellPhoneValue As Boolean = False
    Protected confirmViaSMSValue As Boolean = False
    Protected confirmViaAutoConfirmationValue As Boolean = False
    Protected confirmDaysInAdvanceValue As Integer = 0

#End Region

#Region "Properties"

    ''' <summary>
    ''' Only this setter guards against the Delete state. Once the state is Delete, assigning Id
    ''' throws ObjectDeletedException and the base Id keeps its old value. The getter is
    ''' unrestricted, and the client field setters below store values whatever the state.
    ''' </summary>
    <System.ComponentModel.Description("The Id of the client.")> _
    Public Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Delete Then
                Throw New Exceptions.ObjectDeletedException("")
            Else
                ' In any other state the value goes straight to the base property; this setter
                ' does not itself move the state to Change.
                MyBase.Id = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the base DateDeleted in both directions, with no state check and
    ''' no ProcessDate call, unlike the client date properties below.
    ''' </summary>
    <System.ComponentModel.Description("The date the Client formula was deleted from elvetia.")> _
    Public Overrides Property DateDeleted() As System.DateTime
        Get
            Return MyBase.DateDeleted
        End Get
        Set(ByVal Value As System.DateTime)
            MyBase.DateDeleted = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here; the value comes only from the base class, so callers cannot assign it
    ''' through this class.
    ''' </summary>
    Public Overrides ReadOnly Property GlobalId() As Integer
        Get
            Return MyBase.GlobalId
        End Get
    End Property

    ''' <summary>
    ''' Passes through to the base ObjectState. The setters below test and write the inherited
    ''' objectStateValue field directly rather than going through this property.
    ''' </summary>
    <System.ComponentModel.Description("The current state of the formula.")> _
    Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            MyBase.ObjectState = Value
        End Set
    End Property

    <System.ComponentModel.Description("Client last name.")> _
    Public Property LastName() As String
        Get
            Return lastNameValue
        End Get
        Set(ByVal Value As String)
            ' Marks the record edited only when it was Unchange; any other state, including
            ' Delete, is left as it is, so an edit never turns a deleted record into a changed
            ' one. The flip happens without comparing the old and new values, so assigning the
            ' same name again still marks the object Change.
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Stored as given. Unlike Load, the setter does not trim, so surrounding spaces set
            ' here stay in the field until the next Load replaces it.
            lastNameValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Client first name.")> _
    Public Property FirstName() As String
        Get
            Return firstNameValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            firstNameValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Address (line1).")> _
    Public Property Address1() As String
        Get
            Return address1Value
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            address1Value = Value
        End Set
    End Property

    <System.ComponentModel.Description("Address (line2).")> _
    Public Property Address2() As String
        Get
            Return address2Value
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            address2Value = Value
        End Set
    End Property

    <System.ComponentModel.Description("City.")> _
    Public Property City() As String
        Get
            Return cityValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            cityValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("State.")> _
    Public Property State() As String
        Get
            Return stateValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            stateValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Zip Code.")> _
    Public Property ZipCode() As String
        Get
            Return zipCodeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' No format check is made; any string, including Nothing, is stored.
            zipCodeValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Postal Sort Code.")> _
    Public Property PostalSortCode() As String
        Get
            Return postalSortCodeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            postalSortCodeValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the address is non deliverable.")> _
    Public Property IsNonDeliverableAddress() As Boolean
        Get
            Return isNonDeliverableAddressValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' The same Unchange-to-Change rule applies to Boolean properties, so toggling a flag
            ' off and back on still leaves the object marked Change.
            isNonDeliverableAddressValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Area code for home phone.")> _
    Public Property HomeAreaCode() As String
        Get
            Return homeAreaCodeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Area code and number are kept in separate fields and are never joined or validated
            ' here.
            homeAreaCodeValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Home phone.")> _
    Public Property HomePhoneNumber() As String
        Get
            Return homePhoneNumberValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            homePhoneNumberValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Area code for Business phone.")> _
    Public Property BusinessAreaCode() As String
        Get
            Return businessAreaCodeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            businessAreaCodeValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Business phone.")> _
    Public Property BusinessPhoneNumber() As String
        Get
            Return businessPhoneNumberValue
        End Get
        Set(ByVal Value As String)
            ' The business phone fields are independent of the confirmation flags; nothing here
            ' requires a number to be present when ConfirmViaBusinessPhone is True.
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            businessPhoneNumberValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Business extension.")> _
    Public Property BusinessExtension() As String
        Get
            Return businessExtensionValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            businessExtensionValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("First visit date.")> _
    Public Property FirstVisitDate() As System.DateTime
        Get
            ' The getter passes the stored value through ProcessDate again, so ProcessDate is
            ' applied on read as well as on write and on Load.
            Return ProcessDate(firstVisitDateValue)
        End Get
        Set(ByVal Value As System.DateTime)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' The setter stores the processed value rather than the raw argument, so reading the
            ' property back returns ProcessDate applied twice to what was assigned.
            firstVisitDateValue = ProcessDate(Value)
        End Set
    End Property

    <System.ComponentModel.Description("Last visit date.")> _
    Public Property LastVisitDate() As System.DateTime
        Get
            Return ProcessDate(lastVisitDateValue)
        End Get
        Set(ByVal Value As System.DateTime)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            lastVisitDateValue = ProcessDate(Value)
        End Set
    End Property

    <System.ComponentModel.Description("Total number of visits.")> _
    Public Property NumberOfVisits() As Integer
        Get
            Return numberOfVisitsValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' The visit count is stored as given; negative numbers are not rejected.
            numberOfVisitsValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Primary Employee Id." & ChrW(160) & " Foreign key to Employee iId.")> _
    Public Property PrimaryEmployeeId() As Integer
        Get
            Return primaryEmployeeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Only the id is kept; nothing here checks that a matching employee exists, and zero
            ' is stored like any other value.
            primaryEmployeeIdValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Client age.")> _
    Public Property Age() As Int16
        Get
            Return ageValue
        End Get
        Set(ByVal Value As Int16)
            ' Unlike the other client setters, this one leaves objectStateValue alone, so
            ' assigning Age by itself does not mark the object Change. A later Birthday assignment
            ' overwrites the value set here.
            ageValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Client date of birth.")> _
    Public Property Birthday() As System.DateTime
        Get
            Return ProcessDate(birthdayValue)
        End Get
        Set(ByVal Value As System.DateTime)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' The processed date, not the raw argument, drives the age computation below.
            birthdayValue = ProcessDate(Value)
            ' A time-only date literal in Visual Basic equals DateTime.MinValue. An unset or
            ' minimum birthday therefore gives an age of zero instead of a count of years from
            ' year 1.
            If birthdayValue <> #12:00:00 AM# Then
                ' Age starts as the difference in calendar years and drops by one below if this
                ' year's birthday has not come yet. Example: with a year difference of 30, today
                ' month 6 day 10 and a birthday of month 6 day 20, the test is true and age
                ' becomes 29. On day 20 or later, or in month 7, it stays 30. A birth date after
                ' today gives zero or a negative age, since no range check is made.
                ageValue = Date.Now.Year - birthdayValue.Year
                ' The month test decides unless both months match, and then the day decides. A
                ' birthday of month 2 day 29 counts as reached on month 3 day 1, because neither
                ' month condition holds then.
                If ((Date.Now.Month < birthdayValue.Month) OrElse _
                    ((Date.Now.Month = birthdayValue.Month) AndAlso _
                    (Date.Now.Day < birthdayValue.Day))) Then
                    ageValue -= 1
                End If
            Else
                ageValue = 0
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client has children.")> _
    Public Property HasChildren() As Boolean
        Get
            Return hasChildrenValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            hasChildrenValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client is married.")> _
    Public Property IsMarried() As Boolean
        Get
            Return isMarriedValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            isMarriedValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("When multiple clients share the same address, one of them would be designated as the primary resident.")> _
    Public Property IsPrimaryResidence() As Boolean
        Get
            Return isPrimaryResidenceValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Only this client's flag is stored; nothing in this class clears the flag on other
            ' clients that share the address.
            isPrimaryResidenceValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Anniversary date.")> _
    Public Property AnniversaryDate() As System.DateTime
        Get
            Return ProcessDate(anniversaryDateValue)
        End Get
        Set(ByVal Value As System.DateTime)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Stored through ProcessDate like the other dates; unlike Birthday, no other field is
            ' derived from it.
            anniversaryDateValue = ProcessDate(Value)
        End Set
    End Property

    <System.ComponentModel.Description("Client gender.")> _
    Public Property Sex() As Enums.Sex
        Get
            Return sexValue
        End Get
        Set(ByVal Value As Enums.Sex)
            ' Only Female, Male and Unknown are accepted. The check runs before the state change, so
            ' a rejected value throws InvalidValueException and leaves both the stored sex and the
            ' object state untouched.
            If Value <> Enums.Sex.Female AndAlso Value <> Enums.Sex.Male AndAlso Value <> Enums.Sex.Unknown Then _
             Throw New Exceptions.InvalidValueException(StringTable.Decode("ᒼᓎᓡ"))
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            sexValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client is allowed to pass checks.")> _
    Public Property ChecksAllowed() As Boolean
        Get
            Return checksAllowedValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            checksAllowedValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Any automatically generated mailings from the Elvetia program will not include these client.")> _
    Public Property NoMailingsAllowed() As Boolean
        Get
            Return noMailingsAllowedValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Stored separately from SendEmails; this class does not keep the two flags in step.
            noMailingsAllowedValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client is inactive.")> _
    Public Property IsInactive() As Boolean
        Get
            Return isInactiveValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Marking a client inactive only sets this flag and the usual Unchange-to-Change step;
            ' it is unrelated to the Delete state or DateDeleted.
            isInactiveValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether client notes are displayed.")> _
    Public Property DisplayNotesInRegister() As Boolean
        Get
            Return displayNotesInRegisterValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            displayNotesInRegisterValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client's appointments are confirmed.")> _
    Public Property ConfirmAppointments() As Boolean
        Get
            Return confirmAppointmentsValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            confirmAppointmentsValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Property Management System client id.")> _
    Public Property GuestId() As Integer
        Get
            Return guestIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' GuestId and HotelRoomNumber are independent fields; neither setter checks or updates
            ' the other.
            guestIdValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Property Management System room number for client.")> _
    Public Property HotelRoomNumber() As String
        Get
            Return hotelRoomNumberValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            hotelRoomNumberValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Date/Time client was created.")> _
    Public Property DateCreated() As System.DateTime
        Get
            Return ProcessDate(dateCreatedValue)
        End Get
        Set(ByVal Value As System.DateTime)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' DateCreated can be overwritten like any other date; nothing here keeps it fixed
            ' after Load.
            dateCreatedValue = ProcessDate(Value)
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether client can accrue points.")> _
    Public Property AllowPoints() As Boolean
        Get
            Return allowPointsValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            allowPointsValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether appointment notes are displayed in Elvetia.")> _
    Public Property DisplayNotesInAppointmentBook() As Boolean
        Get
            Return displayNotesInAppointmentBookValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            displayNotesInAppointmentBookValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Appointment confirmation sequence.")> _
    Public Property ConfirmationSequence() As String
        Get
            Return confirmationSequenceValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Treated as an opaque string; its content is not parsed or checked here.
            confirmationSequenceValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether User Defined Fields are display in the register.")> _
    Public Property DisplayUDFInRegister() As Boolean
        Get
            Return displayUDFInRegisterValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            displayUDFInRegisterValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether User Defined Fields are display in the appointment book.")> _
    Public Property DisplayUDFInAppointmentBook() As Boolean
        Get
            Return displayUDFInAppointmentBookValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            displayUDFInAppointmentBookValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Date/Time that client's profile was last edited.")> _
    Public Property LastChangedDateTime() As System.DateTime
        Get
            Return ProcessDate(lastChangedDateTimeValue)
        End Get
        Set(ByVal Value As System.DateTime)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Setting this timestamp is itself an edit and marks the object Change; the other
            ' setters do not update it.
            lastChangedDateTimeValue = ProcessDate(Value)
        End Set
    End Property

    <System.ComponentModel.Description("Client notes.")> _
    Public Property Notes() As String
        Get
            Return notesValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Notes are trimmed on Load but stored untrimmed when set here, as with every string
            ' property in this class.
            notesValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Driver's license number.")> _
    Public Property LicenseNumber() As String
        Get
            Return licenseNumberValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            licenseNumberValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Client email address.")> _
    Public Property EmailAddress() As String
        Get
            Return emailAddressValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' No address format check is made before storing.
            emailAddressValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Area code for fax.")> _
    Public Property FaxAreaCode() As String
        Get
            Return faxAreaCodeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            faxAreaCodeValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Fax number.")> _
    Public Property FaxPhoneNumber() As String
        Get
            Return faxPhoneNumberValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            faxPhoneNumberValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Area code for cell phone.")> _
    Public Property CellAreaCode() As String
        Get
            Return cellAreaCodeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            cellAreaCodeValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Cell phone number.")> _
    Public Property CellPhoneNumber() As String
        Get
            Return cellPhoneNumberValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            cellPhoneNumberValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Client account credit limit.")> _
    Public Property CreditLimit() As Decimal
        Get
            Return creditLimitValue
        End Get
        Set(ByVal Value As Decimal)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' The credit limit is stored as given; zero and negative amounts are accepted.
            creditLimitValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Terms Id." & ChrW(160) & " Foreign key to terms iId.")> _
    Public Property TermId() As Integer
        Get
            Return termIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            termIdValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Referral type Id." & ChrW(160) & " Foreign key to referrals iId.")> _
    Public Property ReferralTypeId() As Integer
        Get
            Return referralTypeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' ReferralTypeId and ReferredByClientId are set independently; neither setter looks at
            ' the other's value.
            referralTypeIdValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Client referral if iRefId equals 2.")> _
    Public Property ReferredByClientId() As Integer
        Get
            Return referredByClientIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            referredByClientIdValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Decrypted Elvetia.NET client password.")> _
    Public Property DotNetPassword() As String
        Get
            Return dotNetPasswordValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' The value is kept exactly as set, or as loaded after trimming; this class applies no
            ' other transformation to it.
            dotNetPasswordValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client has the ability to view their appointments online via Elvetia.NET.")> _
    Public Property CanViewApptsOnline() As Boolean
        Get
            Return canViewApptsOnlineValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            canViewApptsOnlineValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client has the ability to book appointments online.")> _
    Public Property CanBookApptsOnline() As Boolean
        Get
            Return canBookApptsOnlineValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Booking and viewing permissions are separate flags; setting one does not change the
            ' other.
            canBookApptsOnlineValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client is allowed to have account charges.")> _
    Public Property AllowAccountCharge() As Boolean
        Get
            Return allowAccountChargeValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            allowAccountChargeValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to receive emails.")> _
    Public Property SendEmails() As Boolean
        Get
            Return sendEmailsValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' This property holds the inverse of the column Load reads for it; see the negation in
            ' Load.
            sendEmailsValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to be confirm by email.")> _
    Public Property ConfirmViaEmail() As Boolean
        Get
            Return confirmViaEmailValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Each confirmation channel is an independent flag, so any number can be True at once.
            ' None of them depends on ConfirmAppointments in this class.
            confirmViaEmailValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to be confirm by the home phone.")> _
    Public Property ConfirmViaHomePhone() As Boolean
        Get
            Return confirmViaHomePhoneValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            confirmViaHomePhoneValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to be confirm by the business phone.")> _
    Public Property ConfirmViaBusinessPhone() As Boolean
        Get
            Return confirmViaBusinessPhoneValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            confirmViaBusinessPhoneValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to be confirm by the fax.")> _
    Public Property ConfirmViaFax() As Boolean
        Get
            Return confirmViaFaxValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            confirmViaFaxValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to be confirm by the cell phone.")> _
    Public Property ConfirmViaCellPhone() As Boolean
        Get
            Return confirmViaCellPhoneValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            confirmViaCellPhoneValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to be confirm by a SMS Message.")> _
    Public Property ConfirmViaSMS() As Boolean
        Get
            Return confirmViaSMSValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            confirmViaSMSValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates whether the client wants to be confirm via Elvetia Auto Confirmation.")> _
    Public Property ConfirmViaAutoConfirmation() As Boolean
        Get
            Return confirmViaAutoConfirmationValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            confirmViaAutoConfirmationValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Indicates how many days in advance the client want's to be confirm.")> _
    Public Property ConfirmDaysInAdvance() As Integer
        Get
            Return confirmDaysInAdvanceValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            ' Any integer is accepted, including zero and negatives; an unloaded client reports 0.
            confirmDaysInAdvanceValue = Value
        End Set
    End Property

#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Defers entirely to the base Delete; no client field is touched here.
    ''' </summary>
    <System.ComponentModel.Description("Deletes the client formula and set datedeleted to today.")> _
     Public Overrides Sub Delete()
        MyBase.Delete()
    End Sub

    ''' <summary>
    ''' Copies one DataRow into each client field, looking up every column by a name returned from
    ''' StringTable.Decode and converting it with CType. Strings are trimmed and dates go through
    ''' ProcessDate. Fields are written directly, so no setter runs: the state is not flipped, the
    ''' Sex check is skipped and Birthday does not recompute age. A missing column makes the DataRow
    ''' indexer throw ArgumentException, and a DBNull value makes CType throw InvalidCastException.
    ''' Either stops the load part-way, with earlier fields already replaced.
    ''' </summary>
    <System.ComponentModel.Description("Reads the values from the datarow and initialize the client formula with them.")> _
    Public Overrides Sub Load(ByVal row As System.Data.DataRow)
        ' Trim removes leading and trailing white space from stored text, so these fields hold the
        ' bare value after Load.
        lastNameValue = CType(row(StringTable.Decode("ᓌᒵᓊᓜᓝᒷᓊᓖᓎ")), String).Trim
        firstNameValue = CType(row(StringTable.Decode("ᓌᒯᓒᓛᓜᓝᒷᓊᓖᓎ")), String).Trim
        address1Value = CType(row(StringTable.Decode("ᓌᒪᓍᓍᓛᓎᓜᓜᒚ")), String).Trim
        address2Value = CType(row(StringTable.Decode("ᓌᒪᓍᓍᓛᓎᓜᓜᒛ")), String).Trim
        cityValue = CType(row(StringTable.Decode("ᓌᒬᓒᓝᓢ")), String).Trim
        stateValue = CType(row(StringTable.Decode("ᓌᒼᓝᓊᓝᓎ")), String).Trim
        zipCodeValue = CType(row(StringTable.Decode("ᓌᓃᓒᓙ")), String).Trim
        postalSortCodeValue = CType(row(StringTable.Decode("ᓌᒹᓘᓜᓝᒼᓘᓛᓝ")), String).Trim
        ' Boolean columns are cast with CType, which also accepts numeric values: zero becomes
        ' False and any other number True.
        isNonDeliverableAddressValue = CType(row(StringTable.Decode("ᓕᒷᓘᓗᒭᓎᓕᓒᓟ")), Boolean)
        homeAreaCodeValue = CType(row(StringTable.Decode("ᓌᒪᓛᓎᓊ")), String).Trim
        homePhoneNumberValue = CType(row(StringTable.Decode("ᓌᒱᓘᓖᓎᒹᓑᓘᓗᓎ")), String).Trim
        businessAreaCodeValue = CType(row(StringTable.Decode("ᓌᒫᓞᓜᒪᓛᓎᓊ")), String).Trim
        businessPhoneNumberValue = CType(row(StringTable.Decode("ᓌᒫᓞᓜᒹᓑᓘᓗᓎ")), String).Trim
        businessExtensionValue = CType(row(StringTable.Decode("ᓌᒮᓡᓝᓎᓗᓜᓒᓘᓗ")), String).Trim
        ' Date columns go through ProcessDate here as well, matching what the date setters store.
        firstVisitDateValue = ProcessDate(CType(row(StringTable.Decode("ᓍᒯᓒᓛᓜᓝᒿᓒᓜᓒᓝ")), System.DateTime))
        lastVisitDateValue = ProcessDate(CType(row(StringTable.Decode("ᓍᒵᓊᓜᓝᒿᓒᓜᓒᓝ")), System.DateTime))
        ' Integer columns convert through CType; a value outside the Int32 range throws
        ' OverflowException.
        numberOfVisitsValue = CType(row(StringTable.Decode("ᓗᒷᓞᓖᒿᓒᓜᓒᓝᓜ")), Int32)
        primaryEmployeeIdValue = CType(row(StringTable.Decode("ᓒᒹᓛᓒᓖᒮᓖᓙ")), Int32)
        ' Age is read from its own column rather than derived from the birthday loaded on the next
        ' line, so the two can disagree after Load; only the Birthday setter recomputes it.
        ageValue = CType(row(StringTable.Decode("ᓗᒪᓐᓎ")), Int16)
        birthdayValue = ProcessDate(CType(row(StringTable.Decode("ᓍᒫᓍᓊᓢ")), System.DateTime))
        hasChildrenValue = CType(row(StringTable.Decode("ᓕᒬᓑᓒᓕᓍᓛᓎᓗ")), Boolean)
        isMarriedValue = CType(row(StringTable.Decode("ᓕᒶᓊᓛᓛᓒᓎᓍ")), Boolean)
        isPrimaryResidenceValue = CType(row(StringTable.Decode("ᓕᒹᓛᓒᓖᓊᓛᓢᒻᓎᓜ")), Boolean)
        anniversaryDateValue = ProcessDate(CType(row(StringTable.Decode("ᓍᒪᓗᓗᓒᓟ")), System.DateTime))
        ' The row value is cast straight to Enums.Sex. A number outside Female, Male and Unknown
        ' therefore loads without error, even though the Sex setter would reject it.
        sexValue = CType(row(StringTable.Decode("ᓗᒼᓎᓡ")), Enums.Sex)
        checksAllowedValue = CType(row(StringTable.Decode("ᓕᒷᓘᒬᓑᓎᓌᓔᓜ")), Boolean)
        noMailingsAllowedValue = CType(row(StringTable.Decode("ᓕᒷᓘᒶᓊᓒᓕ")), Boolean)
        isInactiveValue = CType(row(StringTable.Decode("ᓕᒲᓗᒪᓌᓝᓒᓟᓎ")), Boolean)
        displayNotesInRegisterValue = CType(row(StringTable.Decode("ᓕᒭᓒᓜᓙᒷᓘᓝᓎ")), Boolean)
        confirmAppointmentsValue = CType(row(StringTable.Decode("ᓕᒬᓘᓗᓏᓒᓛᓖ")), Boolean)
        guestIdValue = CType(row(StringTable.Decode("ᓒᒰᓞᓎᓜᓝᒲᓍ")), Int32)
        hotelRoomNumberValue = CType(row(StringTable.Decode("ᓌᒻᓘᓘᓖᒷᓞᓖ")), String).Trim
        dateCreatedValue = ProcessDate(CType(row(StringTable.Decode("ᓝᒬᓛᓎᓊᓝᓎᓍ")), System.DateTime))
        allowPointsValue = CType(row(StringTable.Decode("ᓕᒪᓕᓕᓘᓠᒹᓘᓒᓗᓝᓜ")), Boolean)
        displayNotesInAppointmentBookValue = CType(row(StringTable.Decode("ᓕᒭᓒᓜᓙᒷᓘᓝᓎᒪᓙᓙᓝ")), Boolean)
        confirmationSequenceValue = CType(row(StringTable.Decode("ᓌᒬᓘᓗᓏᓜᓎᓚᓞᓎᓗᓌᓎ")), String).Trim
        displayUDFInRegisterValue = CType(row(StringTable.Decode("ᓕᒭᓒᓜᓙᒾᒭᒯᓛᓎᓐ")), Boolean)
        displayUDFInAppointmentBookValue = CType(row(StringTable.Decode("ᓕᒭᓒᓜᓙᒾᒭᒯᒪᓙᓙᓝ")), Boolean)
        lastChangedDateTimeValue = ProcessDate(CType(row(StringTable.Decode("ᓝᒬᓑᓊᓗᓐᓎᓍ")), System.DateTime))
        notesValue = CType(row(StringTable.Decode("ᓖᒷᓘᓝᓎᓜ")), String).Trim
        licenseNumberValue = CType(row(StringTable.Decode("ᓌᒵᓒᓌᓎᓗᓜᓎ")), String).Trim
        emailAddressValue = CType(row(StringTable.Decode("ᓌᒮᓖᓊᓒᓕ")), String).Trim
        faxAreaCodeValue = CType(row(StringTable.Decode("ᓌᒯᓊᓡᒪᓛᓎᓊ")), String).Trim
        faxPhoneNumberValue = CType(row(StringTable.Decode("ᓌᒯᓊᓡ")), String).Trim
        cellAreaCodeValue = CType(row(StringTable.Decode("ᓌᒬᓎᓕᓕᒪᓛᓎᓊ")), String).Trim
        cellPhoneNumberValue = CType(row(StringTable.Decode("ᓌᒬᓎᓕᓕᒹᓑᓘᓗᓎ")), String).Trim
        creditLimitValue = CType(row(StringTable.Decode("ᓗᒬᓛᓎᓍᓒᓝᒵᓒᓖᓒᓝ")), Decimal)
        termIdValue = CType(row(StringTable.Decode("ᓒᒽᓎᓛᓖᒲᓍ")), Int32)
        referralTypeIdValue = CType(row(StringTable.Decode("ᓒᒻᓎᓏᒲᓍ")), Int32)
        referredByClientIdValue = CType(row(StringTable.Decode("ᓒᒻᓎᓏᒹᓎᓛᒲᓍ")), Int32)
        dotNetPasswordValue = CType(row(StringTable.Decode("ᓌᒹᓊᓜᓜᓠᓘᓛᓍ")), String).Trim
        canViewApptsOnlineValue = CType(row(StringTable.Decode("ᓕᒿᓒᓎᓠᒪᓙᓙᓝᓜ")), Boolean)
        canBookApptsOnlineValue = CType(row(StringTable.Decode("ᓕᒫᓘᓘᓔᒪᓙᓙᓝᓜ")), Boolean)
        allowAccountChargeValue = CType(row(StringTable.Decode("ᓕᒬᓑᓊᓛᓐᓎ")), Boolean)

        ' This column is negated: True in the row loads SendEmails as False, and False loads it as
        ' True.
        sendEmailsValue = Not CType(row(StringTable.Decode("ᓕᓗᓘᓎᓖᓊᓒᓕ")), Boolean)
        confirmDaysInAdvanceValue = CType(row(StringTable.Decode("ᓗᒬᓘᓗᓏᓒᓛᓖᒭᓊᓢᓜ")), Int32)
        ' Each confirmation channel comes from its own Boolean column with no inversion, unlike
        ' SendEmails above.
        confirmViaEmailValue = CType(row(StringTable.Decode("ᓕᒮᓖᓊᓒᓕ")), Boolean)
        confirmViaHomePhoneValue = CType(row(StringTable.Decode("ᓕᒱᓘᓖᓎᒹᓑᓘᓗᓎ")), Boolean)
        confirmViaBusinessPhoneValue = CType(row(StringTable.Decode("ᓕᒫᓞᓜᒹᓑᓘᓗᓎ")), Boolean)
        confirmViaFaxValue = CType(row(StringTable.Decode("ᓕᒯᓊᓡ")), Boolean)
        confirmViaCellPhoneValue = CType(row(StringTable.Decode("ᓕᒬᓎᓕᓕᒹᓑᓘᓗᓎ")), Boolean)
        confirmViaSMSValue = CType(row(StringTable.Decode("ᓕᒼᒶᒼ")), Boolean)
        confirmViaAutoConfirmationValue = CType(row(StringTable.Decode("ᓕᒪᓞᓝᓘᒬᓘᓗᓏᓒᓛᓖ")), Boolean)


        ' The base Load runs last, after every client field is set. If any conversion above
        ' throws, it is never reached in that call, so the base part of the object is left as it
        ' was.
        MyBase.Load(row)
    End Sub

#End Region

End Class
