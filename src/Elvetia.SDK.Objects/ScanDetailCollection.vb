Imports System.Runtime.InteropServices

''' <summary>
''' ComClass carries ClassId, which names this COM class.
''' </summary>
<ComClass(ScanDetailCollection.ClassId, ScanDetailCollection.InterfaceId, ScanDetailCollection.EventsId)> _
Public Class ScanDetailCollection : Inherits CollectionBase

    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "C7DFB33F-8A4A-4a72-BBF7-4071BF4C3AB6"
    Public Const InterfaceId As String = "04F55D84-30C8-4776-BC7D-1DAD939F3809"
    Public Const EventsId As String = "BAF1A9D9-F855-4893-B4F6-CD108F15B385"

    ''' <summary>
    ''' There is no range check here. An index outside 0 to Count - 1 makes the underlying list
    ''' throw ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As ScanDetail
        Get
            Return CType(List.Item(index), ScanDetail)
        End Get
    End Property

    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return Count
        End Get
    End Property

    Public Sub Add(ByVal ScanDetail As ScanDetail)
        List.Add(ScanDetail)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal ScanDetail As ScanDetail)
        List.Insert(index, ScanDetail)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Valid indexes run from 0 to Count - 1, so on an empty collection every index is
        ' rejected.
        If index > Count - 1 Or index < 0 Then
            Throw New ApplicationException("Api.ParameterizedReportCollection.Remove")
        Else
            List.RemoveAt(index)
        End If
    End Sub
End Class
