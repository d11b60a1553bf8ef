Option Strict On
Option Explicit On

Imports System

<ComClass(PackageDetailCollection.ClassId, PackageDetailCollection.InterfaceId, PackageDetailCollection.EventsId)> _
Public Class PackageDetailCollection
    Inherits CollectionBase

#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "1B13A625-9A5E-4b69-9D75-BB1383D57930"
    Public Const InterfaceId As String = "4DD77BB3-53D3-4335-A35C-5691D1DD9763"
    Public Const EventsId As String = "64DE813A-1369-485d-B739-BBD9B2013E1D"
#End Region

    ''' <summary>
    ''' Typed access for COM clients; an index outside 0 to Count - 1 throws from the underlying
    ''' list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As PackageDetail
        Get
            Return CType(List(index), PackageDetail)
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
    Public Sub Add(ByVal PackageDetail As PackageDetail)
        List.Add(PackageDetail)
    End Sub

    ''' <summary>
    ''' An index equal to Count appends; a negative or larger index throws.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal PackageDetail As PackageDetail)
        List.Insert(index, PackageDetail)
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
