''' <summary>
''' One SMTP server that mail is sent through: its address and port, and the user name and
''' password when it asks for them (an empty user name sends none).
''' </summary>
Public Class ServerProperties

    Private _address As String
    Private _port As Integer = 25
    Private _userName As String
    Private _password As String

    Public Property Address() As String
        Get
            Return _address
        End Get
        Set(ByVal Value As String)
            _address = Value
        End Set
    End Property

    Public Property Port() As Integer
        Get
            Return _port
        End Get
        Set(ByVal Value As Integer)
            _port = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _userName
        End Get
        Set(ByVal Value As String)
            _userName = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal Value As String)
            _password = Value
        End Set
    End Property

End Class
