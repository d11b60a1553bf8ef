' Supplies the id, deletion date, global id and object state shared by data objects, and the rules
' that move state between Add, Change, Delete and Unchange. Subclasses load and populate their own
' columns and then call Load and Populate here. ProcessDate maps 1899-12-30 and 0001-01-01 to
' DateTime.MinValue, so both count as no deletion date.
Imports System.ComponentModel

Public MustInherit Class BaseObject

#Region "Local Variables"
    Protected objectStateValue As Enums.ObjectState
    Protected idValue As Int32
    Protected dateDeletedValue As DateTime
    Protected globalIdValue As Int32
#End Region

    <Description("The Id of the record.")> Public Overridable Property Id() As Int32
        Get
            Return idValue
        End Get
        Set(ByVal Value As Int32)
            ' Giving a new object a different id marks it Change, and setting 0 then forces Add.
            ' So Id = 57 on an Add object gives Change, and Id = 0 gives Add from any state.
            If objectStateValue = Enums.ObjectState.Add AndAlso _
                idValue <> Value Then
                objectStateValue = Enums.ObjectState.Change
            End If

            If Value = 0 Then
                objectStateValue = Enums.ObjectState.Add
            End If

            idValue = Value
        End Set
    End Property

    <Description("The date when the record was deleted from elvetia.")> Public Overridable Property DateDeleted() As DateTime
        Get
            Return ProcessDate(dateDeletedValue)
        End Get
        Set(ByVal Value As DateTime)
            ' The value is normalized first, so assigning 1899-12-30 counts as clearing the date
            ' and makes the object Change; any other date marks it Delete.
            Value = ProcessDate(Value)
            ' starting value is null (DateTime.MinValue) and they set it back to null
            If Value = DateTime.MinValue Then
                objectStateValue = Enums.ObjectState.Change
            Else
                objectStateValue = Enums.ObjectState.Delete
            End If
            dateDeletedValue = Value
        End Set
    End Property

    Public Overridable ReadOnly Property GlobalId() As Int32
        Get
            Return globalIdValue
        End Get
    End Property

#Region "----------------Public Methods----------------"

    Public Overridable Property ObjectState() As Enums.ObjectState
        Get
            Return objectStateValue
        End Get
        Set(ByVal Value As Enums.ObjectState)
            ' Rejects any integer outside the four named states, which an enum-typed parameter
            ' would otherwise accept.
            If Value <> Enums.ObjectState.Add AndAlso _
            Value <> Enums.ObjectState.Change AndAlso _
            Value <> Enums.ObjectState.Delete AndAlso _
            Value <> Enums.ObjectState.Unchange Then
                Throw New Exceptions.InvalidValueException(My.Resources.ObjectState)
            End If

            objectStateValue = Value

        End Set
    End Property

    <Description("Deletes the record from elvetia.")> Overridable Sub Delete()
        ' Only the first call stamps the time, so repeated deletes keep the original deletion
        ' time.
        If ObjectState <> Enums.ObjectState.Delete Then
            dateDeletedValue = Date.Now
            objectStateValue = Enums.ObjectState.Delete
        End If
    End Sub

    <Description("Reads the values from the datarow and initialize the object with them.")> Overridable Sub Load(ByVal row As DataRow)
        ' Any failure here, such as a missing column or a null dateDeleted, is swallowed and
        ' leaves the previous value, which is MinValue on a fresh object.
        Try
            dateDeletedValue = ProcessDate(CDate(row("dateDeleted")))
        Catch
        End Try
        globalIdValue = IIf(Convert.IsDBNull(row("iGId")), 0, row("iGId"))
        ' A null iId makes the object Add and leaves idValue unchanged. A non-empty deletion date
        ' then overrides either state with Delete.
        If Not Convert.IsDBNull(row("iId")) Then
            idValue = row("iId")
            objectStateValue = Enums.ObjectState.Unchange
        Else
            objectStateValue = Enums.ObjectState.Add
        End If
        If DateDeleted <> DateTime.MinValue Then
            objectStateValue = Enums.ObjectState.Delete
        End If
    End Sub

    <Description("Populates the datarow with the current object values.")> Overridable Sub Populate(ByVal row As DataRow)
        If ObjectState = Enums.ObjectState.Delete Then
            row("dateDeleted") = DateDeleted
        End If
    End Sub

#End Region

#Region "----------------Utility Methods----------------"

    ' fix the date time error introduced into the database, but correct
    ' values when they change the value
    Protected Function ProcessDate(ByVal dateVal As DateTime) As DateTime
        ' AndAlso binds tighter than OrElse, so this tests two whole dates. The time part is
        ' ignored, so 1899-12-30 08:15 also becomes MinValue.
        If dateVal.Year = 1899 AndAlso _
            dateVal.Month = 12 AndAlso _
            dateVal.Day = 30 OrElse _
            dateVal.Year = 1 AndAlso _
            dateVal.Month = 1 AndAlso _
            dateVal.Day = 1 Then
            Return DateTime.MinValue
        Else
            Return dateVal
        End If

    End Function

#End Region

End Class
