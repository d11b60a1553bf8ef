''' <summary>
''' Decodes a string by subtracting 5225 from each character's code. The interned result lets equal
''' decoded strings share one instance.
''' </summary>
Friend NotInheritable Class StringDecoder

    Private Sub New()
    End Sub

    Friend Shared Function Decode(ByVal encoded As String) As String
        Dim chars As Char() = encoded.ToCharArray()
        Dim index As Integer = chars.Length
        While index > 0
            index -= 1
            chars(index) = ChrW(AscW(chars(index)) - 5225)
        End While
        Return String.Intern(New String(chars))
    End Function

End Class
