' Typed list of AccountPayment objects built on CollectionBase. The indexer casts each stored item
' back to AccountPayment, Add and Insert pass straight to the inner list, and Remove checks the
' index before removing.
Option Explicit On

Imports System.Data.SqlTypes

Imports Microsoft.VisualBasic


<Microsoft.VisualBasic.ComClass("F75AB5BA-EE66-4c85-B5B2-787681406072", "69FE51F6-9E30-4fcd-86BA-A63095936E1E", "0DA13411-8133-4680-BA42-AA19F0474D06")> Public Class AccountPaymentCollection
    Inherits System.Collections.CollectionBase

#Region " Object properties"

    Public Const ClassId As String = "F75AB5BA-EE66-4c85-B5B2-787681406072"
    Public Const InterfaceId As String = "69FE51F6-9E30-4fcd-86BA-A63095936E1E"
    Public Const EventsId As String = "0DA13411-8133-4680-BA42-AA19F0474D06"
#End Region

#Region " Collection Code "

    Default Public ReadOnly Property Item(ByVal index As Integer) As AccountPayment
        Get
            Return CType(List(index), AccountPayment)
        End Get
    End Property

    Public ReadOnly Property ItemsCount() As Integer
        Get
            Return Count
        End Get
    End Property

    Public Sub Add(ByVal AccountPayment As AccountPayment)

        List.Add(AccountPayment)

    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal AccountPayment As AccountPayment)

        List.Insert(index, AccountPayment)

    End Sub

    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is an AccountPayment at the supplied index.
        If index > Count - 1 Or index < 0 Then
            Throw New System.ApplicationException(StringTable.Decode("ᒲᓗᓍᓎᓡᒉᓗᓘᓝᒉᓟᓊᓕᓒᓍᒊ"))
        Else
            List.RemoveAt(index)
        End If
    End Sub

#End Region

End Class
