' Maps one client formula record between a DataRow and a COM-visible object built on BaseObject.
' Load copies five columns into the protected backing fields and then lets the base class read its
' own columns. Populate writes the same five columns back through the public properties before the
' base writes its part, so both methods must use the same decoded column keys. Each property
' setter marks an unchanged object as changed, which is how edits made between Load and Populate
' are tracked.
Imports System.ComponentModel

''' <summary>
''' The three GUIDs here must stay identical to the ClassId, InterfaceId and EventsId constants
''' below, since together they fix the COM identity of the class, its interface and its events.
''' </summary>
<ComClass("E1183382-76C2-46e1-A673-E62C79AD87E6", "51BB3E12-42FF-4ee5-8588-E1D81C53EC0D", "BF7EB523-F641-4b09-B0BB-B887FF76F80F")> _
Public Class ClientFormula
    Inherits BaseObject

#Region " COM GUIDs "
    Public Const ClassId As String = "E1183382-76C2-46e1-A673-E62C79AD87E6"
    Public Const InterfaceId As String = "51BB3E12-42FF-4ee5-8588-E1D81C53EC0D"
    Public Const EventsId As String = "BF7EB523-F641-4b09-B0BB-B887FF76F80F"
#End Region

#Region " Class Member Declarations "
    ''' <summary>
    ''' Load writes these fields directly rather than through the setters, so loading a row does not
    ''' mark the object as changed.
    ''' </summary>
    Protected clientIdValue As Integer
    Protected formulaDateValue As Date
    Protected formulaValue As String = ""
    Protected formulaTypeIdValue As Integer
    Protected employeeIdValue As Integer
#End Region

#Region "Base Object Overrides"
    <Description("The Id of the client formula.")> _
    Public Overrides Property Id() As Integer
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            ' Once the object state is Delete the id can no longer be reassigned, and the
            ' exception is raised with an empty name.
            If objectStateValue = Enums.ObjectState.Delete Then Throw New Exceptions.ObjectDeletedException(String.Empty)
            MyBase.Id = Value
        End Set
    End Property

    <Description("The date the Client formula was deleted from elvetia.")> _
    Public Overrides Property DateDeleted() As Date
        Get
            Return MyBase.DateDeleted
        End Get
        Set(ByVal Value As Date)
            MyBase.DateDeleted = Value
        End Set
    End Property

    Public Overrides ReadOnly Property GlobalId() As Integer
        Get
            Return MyBase.GlobalId
        End Get
    End Property

    <Description("The current ObjectState of the formula.")> _
    Public Overrides Property ObjectState() As Enums.ObjectState
        Get
            Return MyBase.ObjectState
        End Get
        Set(ByVal Value As Enums.ObjectState)
            MyBase.ObjectState = Value
        End Set
    End Property

    <Description("Deletes the client formula and set datedeleted to today.")> _
    Public Overrides Sub Delete()
        MyBase.Delete()
    End Sub

    <Description("Reads the values from the datarow and initialize the client formula with them.")> _
    Public Overrides Sub Load(ByVal row As DataRow)
        ' Column keys are decoded at runtime from StringTable. A DBNull in any of these columns
        ' makes the CInt, CDate or String conversion throw, so every column must hold a value.
        clientIdValue = CInt(row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")))
        ' The date is normalized by ProcessDate on the way in, and again by the FormulaDate getter
        ' and setter.
        formulaDateValue = ProcessDate(CDate(row(StringTable.Decode("ᓍᒯᓘᓛᓖᒭᓊᓝᓎ"))))
        ' Leading and trailing spaces are removed on load only, because the Formula setter stores
        ' its value untrimmed.
        formulaValue = CType(row(StringTable.Decode("ᓖᓏᓘᓛᓖᓞᓕᓊ")), String).Trim
        formulaTypeIdValue = CInt(row(StringTable.Decode("ᓒᓏᓘᓛᓖᓝᓢᓙᓎ")))
        employeeIdValue = CInt(row(StringTable.Decode("ᓒᓎᓖᓙᓒᓍ")))
        ' The base class reads its own columns only after this class's fields are filled.
        MyBase.Load(row)
    End Sub

    <Description("Populates the datarow with the current client formula values.")> _
    Public Overrides Sub Populate(ByVal row As DataRow)
        row(StringTable.Decode("ᓒᓌᓕᓒᓎᓗᓝᓒᓍ")) = ClientId
        ' FormulaDate is read through its getter, so the stored date passes through ProcessDate
        ' once more before it is written.
        row(StringTable.Decode("ᓍᒯᓘᓛᓖᒭᓊᓝᓎ")) = FormulaDate
        row(StringTable.Decode("ᓖᓏᓘᓛᓖᓞᓕᓊ")) = Formula
        row(StringTable.Decode("ᓒᓏᓘᓛᓖᓝᓢᓙᓎ")) = FormulaTypeId
        row(StringTable.Decode("ᓒᓎᓖᓙᓒᓍ")) = EmployeeId
        MyBase.Populate(row)
    End Sub
#End Region

#Region " Class Property Declarations "
    <Description("Foreign key to Clients iId.")> _
    Public Property ClientId() As Integer
        Get
            Return clientIdValue
        End Get
        Set(ByVal Value As Integer)
            ' Only the Unchange state is promoted to Change. Any other state, including Delete, is
            ' left as it is.
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            clientIdValue = Value
        End Set
    End Property

    <Description("Formula Date.")> _
    Public Property FormulaDate() As Date
        Get
            Return ProcessDate(formulaDateValue)
        End Get
        Set(ByVal Value As Date)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            formulaDateValue = ProcessDate(Value)
        End Set
    End Property

    <Description("Client Formula.")> _
    Public Property Formula() As String
        Get
            Return formulaValue
        End Get
        Set(ByVal Value As String)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            formulaValue = Value
        End Set
    End Property

    <Description("Foreign key to Formula Types iId.")> _
    Public Property FormulaTypeId() As Integer
        Get
            Return formulaTypeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            formulaTypeIdValue = Value
        End Set
    End Property

    <Description("Foreign key to Employee iId.")> _
    Public Property EmployeeId() As Integer
        Get
            Return employeeIdValue
        End Get
        Set(ByVal Value As Integer)
            If objectStateValue = Enums.ObjectState.Unchange Then objectStateValue = Enums.ObjectState.Change
            employeeIdValue = Value
        End Set
    End Property
#End Region

End Class
