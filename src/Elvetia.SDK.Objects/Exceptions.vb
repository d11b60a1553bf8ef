''' <summary>
''' Groups the SDK's exception types, each derived from ApplicationException, in one module so
''' callers can refer to them as Exceptions.X. Each constructor builds its message from fixed
''' fragments decoded by StringTable, joined with the caller's name, id, value or message.
''' DuplicateException's message-only overload and GenericSDKException pass their text through
''' unchanged.
''' </summary>
Public Module Exceptions
    Public Class InvalidIdException
        Inherits ApplicationException
        ''' <summary>
        ''' The name is trimmed before it is joined into the message, so it must not be Nothing. The
        ''' same holds for every name and message parameter trimmed below.
        ''' </summary>
        Public Sub New(ByVal name As String)
            MyBase.new(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉ") & name.Trim & StringTable.Decode("ᒉᒲᓍᒗ"))
        End Sub
        Public Sub New(ByVal name As String, ByVal id As Integer)
            ' The id is rendered with ToString in the current culture and placed after a decoded
            ' separator.
            MyBase.new(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉ") & name.Trim & StringTable.Decode("ᒉᒲᓍᒗᒉᒲᓍᒉᒦᒉ") & id.ToString)
        End Sub
        Public Sub New(ByVal name As String, ByVal message As String)
            MyBase.new(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉ") & name.Trim & StringTable.Decode("ᒉᒲᓍᒗᒉ") & message.Trim)
        End Sub
        Public Sub New(ByVal name As String, ByVal id As Integer, ByVal message As String)
            ' The four overloads share the same prefix and differ only in whether an id, a
            ' message, or both follow the name.
            MyBase.new(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉ") & name.Trim & StringTable.Decode("ᒉᒲᓍᒗᒉᒲᓍᒉᒦᒉ") & id.ToString & StringTable.Decode("ᒗ") & message.Trim)
        End Sub
    End Class

    Public Class AccessDeniedException
        Inherits ApplicationException
        Public Sub New()
            MyBase.new(StringTable.Decode("ᒪᓌᓌᓎᓜᓜᒉᒭᓎᓗᓒᓎᓍᒗ"))
        End Sub
    End Class

    Public Class InvalidUserOrPasswordException
        Inherits ApplicationException
        Public Sub New()
            MyBase.New(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉᒾᓜᓎᓛᒉᓘᓛᒉᒹᓊᓜᓜᓠᓘᓛᓍᒗ"))
        End Sub
    End Class

    Public Class ObjectNotInitializedException
        Inherits ApplicationException
        Public Sub New()
            MyBase.New(StringTable.Decode("ᒶᓒᓕᓕᓎᓗᓗᓒᓞᓖᒗᒼᒭᒴᒉᒸᓋᓓᓎᓌᓝᒉᒷᓘᓝᒉᓒᓗᓒᓝᓒᓊᓕᓒᓣᓎᓍᒗᒉᒹᓕᓎᓊᓜᓎᒉᓛᓞᓗᒉᒲᓗᓒᓝᒉᓖᓎᓝᓑᓘᓍᒗ"))
        End Sub
    End Class

    Public Class MustLogonException
        Inherits ApplicationException
        Public Sub New()
            MyBase.New(StringTable.Decode("ᓂᓘᓞᒉᓖᓞᓜᓝᒉᓕᓘᓐᓘᓗᒉᓠᓒᓝᓑᒉᓊᒉᓟᓊᓕᓒᓍᒉᓞᓜᓎᓛᒉᓗᓊᓖᓎᒉᓊᓗᓍᒉᓙᓊᓜᓜᓠᓘᓛᓍᒉᓋᓎᓏᓘᓛᓎᒉᓌᓊᓕᓕᓒᓗᓐᒉᓊᒉᓖᓎᓝᓑᓘᓍᒗ"))
        End Sub
    End Class

    Public Class ObjectDeletedException
        Inherits ApplicationException
        Public Sub New(ByVal name As String)
            MyBase.New(StringTable.Decode("ᒽᓑᓎᒉ") & name.Trim & StringTable.Decode("ᓒᓜᒉᓍᓎᓕᓎᓝᓎᓍᒕᒉᓢᓘᓞᒉᓌᓊᓗᓗᓘᓝᒉᓌᓑᓊᓗᓐᓎᒉᓊᓗᓢᒉᓙᓛᓘᓙᓎᓛᓝᓢᒗ"))
        End Sub
    End Class

    Public Class InvalidValueException
        Inherits ApplicationException
        Public Sub New(ByVal name As String)
            MyBase.new(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉ") & name.Trim & StringTable.Decode("ᒉᓟᓊᓕᓞᓎᒗ"))
        End Sub
        Public Sub New(ByVal name As String, ByVal value As Object)
            ' The value is converted with CStr, so any object VB can turn into a string is
            ' accepted. One that cannot be converted makes the constructor throw.
            MyBase.new(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉ") & name.Trim & StringTable.Decode("ᒉᓟᓊᓕᓞᓎᒗᒉᓟᓊᓕᓞᓎᒉᒦᒉ") & CStr(value))
        End Sub
        Public Sub New(ByVal name As String, ByVal value As Object, ByVal message As String)
            MyBase.new(StringTable.Decode("ᒲᓗᓟᓊᓕᓒᓍᒉ") & name.Trim & StringTable.Decode("ᒉᓟᓊᓕᓞᓎᒗᒉᓟᓊᓕᓞᓎᒉᒦᒉ") & CStr(value) & StringTable.Decode("ᒗᒉ") & message.Trim)
        End Sub
    End Class

    Public Class DuplicateException
        Inherits ApplicationException
        Public Sub New(ByVal id As Integer, ByVal name As String)
            ' This overload takes the id first and the name second, the reverse of the order used
            ' by InvalidIdException.
            MyBase.New(StringTable.Decode("ᒭᓞᓙᓕᓒᓌᓊᓝᓎᓍᒉᒻᓎᓌᓘᓛᓍᒗᒉᒻᓎᓌᓘᓛᓍᒉᓒᓍᒉ") & id.ToString & StringTable.Decode("ᒉᓑᓊᓜᒉᓝᓑᓎᒉᓜᓊᓖᓎᒉ") & name.Trim)
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class GenericSDKException
        Inherits ApplicationException
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
    End Class

End Module
