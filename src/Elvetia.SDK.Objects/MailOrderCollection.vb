' A typed list of MailOrder objects on CollectionBase for COM clients. The indexer, Add and Insert
' wrap the base List with the MailOrder type, and Remove deletes by position after checking the
' index.
Imports System.Runtime.InteropServices

<ComClass(MailOrderCollection.ClassId, MailOrderCollection.InterfaceId, MailOrderCollection.EventsId)> _
Public Class MailOrderCollection
    Inherits System.Collections.CollectionBase

#Region " GUIDs "
    Public Const ClassId As String = "EACBC1C5-DABA-4b10-873A-D6751ECE1348"
    Public Const InterfaceId As String = "EF33987B-DF31-4cab-B71D-300749A6F053"
    Public Const EventsId As String = "95A7B151-9261-4c4b-9E21-2117B1A25911"
#End Region

#Region " Iitem "
    Default Public ReadOnly Property Item(ByVal index As Integer) As MailOrder
        Get
            ' An index outside 0 to Count - 1 makes the underlying list throw
            ' ArgumentOutOfRangeException.
            Return CType(Me.List(index), MailOrder)
        End Get
    End Property
    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return Count
        End Get
    End Property
#End Region

#Region " Methods "
    Public Overloads Sub Add(ByVal MailOrder As MailOrder)
        ' CollectionBase's default validation rejects Nothing with ArgumentNullException.
        List.Add(MailOrder)
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal MailOrder As MailOrder)
        List.Insert(index, MailOrder)
    End Sub

    Public Overloads Sub Remove(ByVal index As Integer)
        ' With Count 2, only 0 and 1 pass: index 2 fails 2 > 1 and -1 fails -1 < 0, and both raise
        ' ApplicationException.
        If index > Count - 1 Or index < 0 Then 'Make sure that you're trying to remove something that exists.
            Throw New System.ApplicationException("Index out of range")
        End If
        List.RemoveAt(index)
    End Sub
#End Region

End Class
