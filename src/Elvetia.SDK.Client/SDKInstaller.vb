<System.ComponentModel.RunInstaller(True)> Public Class SDKInstaller
    Inherits System.Configuration.Install.Installer

#Region " Component Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    Private Function CleanPath(ByVal path As String) As String
        If path.Trim.EndsWith("\") Then
            Return path.Trim
        Else
            Return path.Trim & "\"
        End If
    End Function

    Private Sub WriteTextToFile(ByVal text As String, ByVal file As String)
        Dim fileStream As New System.IO.FileStream(file, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite)
        Dim writer As New System.IO.StreamWriter(fileStream)
        writer.Write(text)
        writer.Flush()
        writer.Close()
        fileStream.Close()
    End Sub

    Private Function ReadFileToText(ByVal path As String) As String
        Dim reader As System.IO.StreamReader = System.IO.File.OpenText(path)
        Dim text As String = reader.ReadToEnd
        reader.Close()
        Return text
    End Function
End Class
