' Keeps AppointmentDetail objects in a COM-visible list that Add keeps ordered by StartTime, with
' an index accessor and a count for callers that walk it by position. Insert places an item at a
' given index without sorting or checks, so the ordering holds only while items enter through Add.
Imports System.Runtime.InteropServices

<ComClass(AppointmentDetailCollection.ClassId, AppointmentDetailCollection.InterfaceId, AppointmentDetailCollection.EventsId)> _
Public Class AppointmentDetailCollection
    Inherits CollectionBase

#Region " COM GUIDs "
    Public Const ClassId As String = "8A2B1A6B-339A-4026-81E5-FE664E74F23D"
    Public Const InterfaceId As String = "503BE2E2-8809-4b6c-96DF-BBEA99FB09BD"
    Public Const EventsId As String = "9CC74E58-7685-4696-931F-715052F97DCA"
#End Region

#Region "Indexers"
    Default Public ReadOnly Property Item(ByVal index As Int32) As AppointmentDetail
        Get
            Return CType(List(index), AppointmentDetail)
        End Get
    End Property

    Public ReadOnly Property [ItemsCount]() As Int32
        Get
            Return Count
        End Get
    End Property

#End Region

#Region "----------------Public Methods----------------"

    Public Sub Add(ByVal AppointmentDetail As AppointmentDetail)
        If AppointmentDetail.StartTime.Trim = "" Then
            Throw New Exceptions.InvalidValueException(My.Resources.StartTime)
        End If

        Dim bAppointmentDetailAdded As Boolean = False
        ' perform an insert sort on the collection.  This 
        ' ensures that the collection is always in the proper order
        For k As Integer = 0 To Count - 1
            ' Times are compared as strings, which matches clock order for four-digit HHMM. With
            ' existing "0800" and "1000", adding "0900" finds "1000" greater at k=1 and inserts
            ' there. The strict greater-than puts a new item after existing items with an equal
            ' time.
            If Me.Item(k).StartTime > AppointmentDetail.StartTime Then
                List.Insert(k, AppointmentDetail)
                bAppointmentDetailAdded = True
                Exit For
            End If
        Next
        If bAppointmentDetailAdded = False Then
            List.Add(AppointmentDetail)
        End If
    End Sub

    Public Sub Insert(ByVal index As Int32, ByVal AppointmentDetail As AppointmentDetail)
        List.Insert(index, AppointmentDetail)
    End Sub

    Public Sub Remove(ByVal index As Int32)
        ' Bounds are checked first, so a bad index raises the collection's own message instead of
        ' the underlying list's error.
        If index > Count - 1 Or index < 0 Then
            Throw New ApplicationException(My.Resources.NoSuchAppointmentDetailInCollection)
        End If
        List.RemoveAt(index)
    End Sub

#End Region

End Class
