''' <summary>
''' Shared constant values.
''' </summary>
Friend NotInheritable Class Cnst
    Private Sub New()
    End Sub

    Public Const Blank As String = ""
End Class
