''' <summary>
''' One SMTP server that mail is sent through: its address and port, and the user name and
''' password when it asks for them (an empty user name sends none).
''' </summary>
Public Class ServerProperties

    Public Property Address() As String
    Public Property Port() As Integer = 25
    Public Property UserName() As String
    Public Property Password() As String

End Class
