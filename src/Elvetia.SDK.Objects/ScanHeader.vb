' Describes a scan request: a date range, a time window as four-digit HHMM strings, weekday flags,
' limits on choices and wait time, masking and ordering options, and a ScanDetailCollection of the
' lines to look for. Setters for the times, option flags and weekday flags promote the inherited
' objectStateValue from Unchange to Change. ScanDetails, FromDate, ToDate, NumberOfChoices,
' WaitTime and ReturnScanLog store their values without touching the state. Dates pass through
' ProcessDate on both set and get. The time setters reject strings whose first four characters are
' not a valid hour and minute.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

''' <summary>
''' ComClass carries ClassId, which names this COM class.
''' </summary>
<ComClass(ScanHeader.ClassId, ScanHeader.InterfaceId, ScanHeader.EventsId)> _
Public Class ScanHeader : Inherits BaseObject

    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "E719DC3F-25D2-4be5-A353-CA12479CD683"
    Public Const InterfaceId As String = "79210384-FD7B-4b9b-B4FF-35B759B164D6"
    Public Const EventsId As String = "4ABED35F-BAF1-4c70-993C-AE72C8695568"

    Protected fromDateValue As Date
    Protected toDateValue As Date
    ''' <summary>
    ''' Times start as empty strings rather than Nothing. The getters return them as is until a
    ''' valid value is set, because the setters never accept an empty string.
    ''' </summary>
    Protected fromTimeValue As String = ""
    Protected toTimeValue As String = ""
    ''' <summary>
    ''' Byte limits both values to 0 through 255.
    ''' </summary>
    Protected numberOfChoicesValue As Byte
    Protected waitTimeValue As Byte
    Protected useMaskingValue As Boolean
    Protected useExactOrderValue As Boolean

    Protected sundayValue As Boolean
    Protected mondayValue As Boolean
    Protected tuesdayValue As Boolean
    Protected wednesdayValue As Boolean
    Protected thursdayValue As Boolean
    Protected fridayValue As Boolean
    Protected saturdayValue As Boolean
    ''' <summary>
    ''' The collection is created with the object, so ScanDetails is not Nothing unless a caller
    ''' assigns Nothing through the setter.
    ''' </summary>
    Protected scanDetailsValue As ScanDetailCollection = New ScanDetailCollection()

    ''' <summary>
    ''' Backs ReturnScanLog. Declared with Dim, it is Private, and the Description sits on the field
    ''' rather than on the public property.
    ''' </summary>
    <Description("Indicates whether the Scan Log should also be returned.")> _
    Dim goodCheckValue As Boolean

    <Description("List of scan details.")> _
    Public Property ScanDetails() As ScanDetailCollection
        Get
            ' Returns the live collection, so adding or removing details through it changes this
            ' header without going through any setter and without changing ObjectState.
            Return scanDetailsValue
        End Get
        Set(ByVal Value As ScanDetailCollection)
            scanDetailsValue = Value
        End Set
    End Property

    <Description("Start date to look for.")> _
    Public Property FromDate() As Date
        Get
            ' ProcessDate runs on both get and set, so the stored value and the returned value
            ' both pass through it.
            Return ProcessDate(fromDateValue)
        End Get
        Set(ByVal Value As Date)
            fromDateValue = ProcessDate(Value)
        End Set
    End Property

    <Description("End date to look for.")> _
   Public Property ToDate() As Date
        Get
            Return ProcessDate(toDateValue)
        End Get
        Set(ByVal Value As Date)
            toDateValue = ProcessDate(Value)
        End Set
    End Property

    <Description("Start time to look for. (Military format HHMM).")> _
   Public Property FromTime() As String
        Get
            Return fromTimeValue
        End Get
        Set(ByVal Value As String)
            ' The state is flipped before the value is checked, so a rejected string still leaves
            ' an Unchange object marked Change.
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            ' Substring(0, 2) and Substring(2, 2) read the hour and the minutes. A Nothing value,
            ' a string shorter than four characters or non-numeric characters throws inside the
            ' Try, and the bare Catch turns every such error into InvalidValueException. For
            ' "0930" the hour is 9 and the minutes 30, so it passes; "2415" gives hour 24 and is
            ' rejected.
            Try
                Dim iHour As Integer = CType(Value.Substring(0, 2), Integer)
                Dim iMinutes As Integer = CType(Value.Substring(2, 2), Integer)
                ' The range exception thrown here is also caught by the Catch below and replaced
                ' by one of the same type, so callers see InvalidValueException either way.
                If iHour < 0 OrElse iHour > 23 OrElse iMinutes < 0 OrElse iMinutes > 59 Then
                    Throw New Exceptions.InvalidValueException("Api.ScanHeader.FromTime")
                End If
            Catch
                Throw New Exceptions.InvalidValueException("Api.ScanHeader.FromTime")
            End Try
            ' Only the first four characters are checked, so any text after them is stored as
            ' given.
            fromTimeValue = Value
        End Set
    End Property

    <Description("End time to look for. (Military format HHMM).")> _
   Public Property ToTime() As String
        Get
            Return toTimeValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            ' Uses the same HHMM parsing as FromTime: "2359" passes while "1260" fails on minutes
            ' 60. Nothing compares ToTime with FromTime, so an end time earlier than the start is
            ' accepted.
            Try
                Dim iHour As Integer = CType(Value.Substring(0, 2), Integer)
                Dim iMinutes As Integer = CType(Value.Substring(2, 2), Integer)
                If iHour < 0 OrElse iHour > 23 OrElse iMinutes < 0 OrElse iMinutes > 59 Then
                    Throw New Exceptions.InvalidValueException("Api.ScanHeader.ToTime")
                End If
            Catch
                Throw New Exceptions.InvalidValueException("Api.ScanHeader.ToTime")
            End Try
            toTimeValue = Value
        End Set
    End Property

    <Description("Number of openings returned.")> _
   Public Property NumberOfChoices() As Byte
        Get
            Return numberOfChoicesValue
        End Get
        Set(ByVal Value As Byte)
            ' Stored without checks and without marking the object changed, as is WaitTime.
            numberOfChoicesValue = Value
        End Set
    End Property


    <Description("Maximum waiting time between services.")> _
   Public Property WaitTime() As Byte
        Get
            Return waitTimeValue
        End Get
        Set(ByVal Value As Byte)
            waitTimeValue = Value
        End Set
    End Property

    <Description("Indicates whether to use employee and resource masking.")> _
   Public Property UseMasking() As Boolean
        Get
            Return useMaskingValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            useMaskingValue = Value
        End Set
    End Property

    <Description("Indicates whether to use the exact order the services are enter.")> _
   Public Property UseExactOrder() As Boolean
        Get
            Return useExactOrderValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            useExactOrderValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes goodCheckValue and, like WaitTime, leaves ObjectState as it is.
    ''' </summary>
    Public Property ReturnScanLog() As Boolean
        Get
            Return goodCheckValue
        End Get
        Set(ByVal Value As Boolean)
            goodCheckValue = Value
        End Set
    End Property

    ''' <summary>
    ''' All seven weekday properties share one pattern: flip Unchange to Change, then store the
    ''' flag. Nothing requires any day to be true.
    ''' </summary>
    <Description("Indicates whether the client is available on sunday.")> _
   Public Property Sunday() As Boolean
        Get
            Return sundayValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            sundayValue = Value
        End Set
    End Property

    <Description("Indicates whether the client is available on monday.")> _
   Public Property Monday() As Boolean
        Get
            Return mondayValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            mondayValue = Value
        End Set
    End Property

    <Description("Indicates whether the client is available on tuesday.")> _
   Public Property Tuesday() As Boolean
        Get
            Return tuesdayValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            tuesdayValue = Value
        End Set
    End Property

    <Description("Indicates whether the client is available on wednesday.")> _
   Public Property Wednesday() As Boolean
        Get
            Return wednesdayValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            wednesdayValue = Value
        End Set
    End Property

    <Description("Indicates whether the client is available on thursday.")> _
   Public Property Thursday() As Boolean
        Get
            Return thursdayValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            thursdayValue = Value
        End Set
    End Property

    <Description("Indicates whether the client is available on friday.")> _
   Public Property Friday() As Boolean
        Get
            Return fridayValue
        End Get
        Set(ByVal Value As Boolean)
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            fridayValue = Value
        End Set
    End Property

    <Description("Indicates whether the client is available on saturday.")> _
    Public Property Saturday() As Boolean
        Get
            Return saturdayValue
        End Get
        Set(ByVal Value As Boolean)
            ' Saturday follows the same rule, so changing any single day is enough to mark an
            ' unchanged header as Change.
            If objectStateValue = Enums.ObjectState.Unchange Then
                objectStateValue = Enums.ObjectState.Change
            End If
            saturdayValue = Value
        End Set
    End Property

End Class
