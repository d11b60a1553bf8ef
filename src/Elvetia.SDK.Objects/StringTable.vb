''' <summary>
''' Restores readable text by subtracting a fixed offset from every character code, then returns the
''' interned string.
''' </summary>
Friend NotInheritable Class StringTable
    Private Sub New()
    End Sub

    Friend Shared Function Decode(ByVal value As String) As String
        Dim chars As Char() = value.ToCharArray()
        For index As Integer = chars.Length - 1 To 0 Step -1
            chars(index) = ChrW(AscW(chars(index)) - 5225)
        Next
        Return String.Intern(New String(chars))
    End Function
End Class
