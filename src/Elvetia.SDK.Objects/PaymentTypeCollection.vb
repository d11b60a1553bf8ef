' Keeps an ordered, COM-visible list of PaymentType objects on top of CollectionBase. Add and
' Insert hand items to the inner list, the indexer casts them back to PaymentType, and Remove
' checks the index itself before deleting.
Imports System.Runtime.InteropServices

<ComClass(PaymentTypeCollection.ClassId, PaymentTypeCollection.InterfaceId, PaymentTypeCollection.EventsId)> _
Public Class PaymentTypeCollection
    Inherits CollectionBase

    ''' <summary>
    ''' These three GUIDs give the class, its interface and its events their COM identities, so
    ''' changing any of them gives the class a new COM identity.
    ''' </summary>
    Public Const ClassId As String = "1BD342F7-3EAB-4779-A411-0FD38397A9EF"
    Public Const InterfaceId As String = "50B2BBE8-6BD4-4f5c-B990-3125B154D1AB"
    Public Const EventsId As String = "3B6BDBE2-1B48-4262-B583-BD3B17F6ABA9"

    Default Public ReadOnly Property Item(ByVal index As Integer) As PaymentType
        Get
            ' The cast holds because Add and Insert accept only PaymentType. An out-of-range index
            ' throws from the inner list.
            Return DirectCast(List.Item(index), PaymentType)
        End Get
    End Property

    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return MyBase.Count
        End Get
    End Property

    Public Sub Add(ByVal PaymentType As PaymentType)
        MyBase.List.Add(PaymentType)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal PaymentType As PaymentType)
        MyBase.List.Insert(index, PaymentType)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a payment method at the supplied index.
        If index > Count - 1 Or index < 0 Then
            Throw New ApplicationException("Index not valid!")
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub

End Class
