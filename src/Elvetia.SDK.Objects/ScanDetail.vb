' Holds one scan line's integer references to a client, service, employee, resource and
' appointment type, plus a must-come value, on top of the state tracking inherited from
' BaseObject. Each property setter moves the inherited objectStateValue from Unchange to Change
' before storing, so any edit to an unchanged object leaves it flagged as changed. Objects in any
' other state keep that state. ObjectState and Delete only forward to the base class, so their
' behaviour lives there. ScanDetailCollection groups these objects for a ScanHeader.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

''' <summary>
''' ComClass carries ClassId, which names this COM class.
''' </summary>
<ComClass(ScanDetail.ClassId, ScanDetail.InterfaceId, ScanDetail.EventsId)> _
Public Class ScanDetail : Inherits BaseObject

    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "735DCA02-AD38-429d-AB9E-D5ECFBD8A4DF"
    Public Const InterfaceId As String = "2A35BB91-0C88-4b9a-BFFF-FF2D1D7CD9C0"
    Public Const EventsId As String = "CD54919D-ACE0-46d2-B0B3-10E7E9282580"

    ''' <summary>
    ''' These backing fields are Protected, so derived classes can set them directly, which bypasses
    ''' the change tracking done in the setters.
    ''' </summary>
    Protected clientIdValue As Integer
    Protected serviceIdValue As Integer
    Protected employeeIdValue As Integer
    Protected resourceIdValue As Integer
    Protected appointmentTypeValue As Integer

    ''' <summary>
    ''' The override only attaches a Description. Get and set go straight to the base
    ''' implementation.
    ''' </summary>
    <Description("The current ObjectState of the scan detail.")> _
    Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            MyBase.ObjectState = Value
        End Set
    End Property

    ''' <summary>
    ''' Whatever Delete does to state and dates is done by BaseObject.Delete; nothing is added here.
    ''' </summary>
    <Description("Deletes the scan detail and set datedeleted to today.")> _
    Public Overrides Sub Delete()
        MyBase.Delete()
    End Sub

    <Description("Foreign key to Clients iId.")> _
   Public Property ClientId() As Integer
        Get
            Return clientIdValue
        End Get
        Set(ByVal Value As Integer)
            ' Only Unchange is promoted, and any other state passes through untouched. The flag
            ' flips even when Value equals the stored value.
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            clientIdValue = Value
        End Set
    End Property

    <Description("Service Id. Foreign key to Services iId.")> _
   Public Property ServiceId() As Integer
        Get
            Return serviceIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            serviceIdValue = Value
        End Set
    End Property

    <Description("Employee Id. Foreign key to Employee iId.")> _
   Public Property EmployeeId() As Integer
        Get
            Return employeeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            employeeIdValue = Value
        End Set
    End Property

    ''' <summary>
    ''' ChrW(160) puts a non-breaking space between the two sentences of the description text.
    ''' </summary>
    <Description("Resource Id." & ChrW(160) & "Foreign key to Resource Header iId.")> _
   Public Property ResourceId() As Integer
        Get
            Return resourceIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            resourceIdValue = Value
        End Set
    End Property

    <Description("Appointment Type Id." & ChrW(160) & " Foreign key to Appointment Types iId.")> _
   Public Property AppointmentType() As Integer
        Get
            Return appointmentTypeValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            appointmentTypeValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Dim at class level makes this field Private, unlike the Protected fields above, so
    ''' subclasses reach it only through MustComeId.
    ''' </summary>
    Dim mMustComeId As Integer

    ''' <summary>
    ''' Follows the same change-tracking rule as the other setters but carries no Description
    ''' attribute.
    ''' </summary>
    Public Property MustComeId() As Integer
        Get
            Return mMustComeId
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            mMustComeId = Value
        End Set
    End Property

End Class
