' A typed list of GiftCertificate objects built on CollectionBase and exposed to COM. The indexer,
' Add and Insert wrap the base List with the GiftCertificate type, and Remove deletes by position
' after its own range check.
Imports System.Runtime.InteropServices

''' <summary>
''' The GUID constants are the COM identity for this class; changing them breaks clients already
''' registered against it.
''' </summary>
<ComClass(GiftCertificateCollection.ClassId, GiftCertificateCollection.InterfaceId, GiftCertificateCollection.EventsId)> _
Public Class GiftCertificateCollection
    Inherits System.Collections.CollectionBase

#Region " GUIDs "
    Public Const ClassId As String = "4A434DDB-1428-4372-92CC-4E7DB3B4E211"
    Public Const InterfaceId As String = "F4B64AFB-D82D-406b-8963-FA4287FF83BC"
    Public Const EventsId As String = "590042F0-C4D2-47d3-88A4-6561184EA60A"
#End Region

#Region " Iitem "
    Default Public ReadOnly Property Item(ByVal index As Integer) As GiftCertificate
        Get
            ' An index outside 0 to Count - 1 makes the underlying list throw
            ' ArgumentOutOfRangeException before the cast runs.
            Return CType(Me.List(index), GiftCertificate)
        End Get
    End Property
    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return Count
        End Get
    End Property

#End Region

#Region " Methods "
    Public Overloads Sub Add(ByVal GiftCertificate As GiftCertificate)
        ' CollectionBase's default validation rejects Nothing with ArgumentNullException, for Add
        ' and Insert alike.
        List.Add(GiftCertificate)
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal GiftCertificate As GiftCertificate)
        List.Insert(index, GiftCertificate)

    End Sub

    Public Overloads Sub Remove(ByVal index As Integer)
        ' With Count 3, the valid indexes are 0 to 2: index 3 fails 3 > 2 and -1 fails -1 < 0, and
        ' both raise ApplicationException before RemoveAt is reached.
        If index > Count - 1 Or index < 0 Then 'Make sure that you're trying to remove something that exists.
            Throw New System.ApplicationException("Index out of range")
        End If
        List.RemoveAt(index)
    End Sub
#End Region

End Class
