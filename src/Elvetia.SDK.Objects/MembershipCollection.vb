Option Strict On
Option Explicit On

Imports System
<ComClass(MembershipCollection.ClassId, MembershipCollection.InterfaceId, MembershipCollection.EventsId)> _
Public Class MembershipCollection
    Inherits CollectionBase


#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "AFD2051F-09E1-4361-AD2C-A73A89C23EBE"
    Public Const InterfaceId As String = "9EF844B7-40EA-4463-887C-558238610595"
    Public Const EventsId As String = "8EC9DAEA-93D5-4fa2-A252-9F2E0564B28F"
#End Region

    ''' <summary>
    ''' Typed access for COM clients; an index outside 0 to Count - 1 throws from the underlying
    ''' list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Membership
        Get
            Return CType(List(index), Membership)
        End Get
    End Property

    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return Count
        End Get
    End Property

    ''' <summary>
    ''' CollectionBase validation refuses Nothing with ArgumentNullException.
    ''' </summary>
    Public Sub Add(ByVal Membership As Membership)
        List.Add(Membership)
    End Sub

    ''' <summary>
    ''' An index equal to Count appends; a negative or larger index throws.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal Membership As Membership)
        List.Insert(index, Membership)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item to remove at the given index.
        If index > Count - 1 Or index < 0 Then
            ' Out-of-range indexes raise ApplicationException here rather than the list's own
            ' exception.
            Throw New ApplicationException(StringTable.Decode("ᒲᓗᓍᓎᓡᒉᓗᓘᓝᒉᓟᓊᓕᓒᓍᒊ"))
        Else
            List.RemoveAt(index)
        End If
    End Sub

End Class
