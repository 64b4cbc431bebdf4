Imports System.Net
Imports System.Net.Mail
Imports System.Threading

''' <summary>
''' Sends one message to each recipient through the SMTP servers, trying the next server when one
''' fails. Recipients stay until clearSendToCollection; the message settings stay until changed.
''' </summary>
Public Class Mailer
    Implements iMailer

    Private recipients As New ArrayList
    Private _isHTML As Boolean
    Private _priority As MailPriority = MailPriority.Normal
    Private _subject As String
    Private _smtpServers As ServerProperties()
    Private _dnsServers As String()
    Private _body As String
    Private _from As String
    Private _fromName As String

    Public Event successfullySentTo(ByVal mails As System.Collections.IList) Implements iMailer.successfullySentTo
    Public Event failedSendingTo(ByVal ex As Exception, ByVal mails As System.Collections.IList, ByRef Tag As TableProvider.ITableProviderItem) Implements iMailer.failedSendingTo

    Public Property isHTML() As Boolean Implements iMailer.isHTML
        Get
            Return _isHTML
        End Get
        Set(ByVal Value As Boolean)
            _isHTML = Value
        End Set
    End Property

    Public Property Priority() As MailPriority Implements iMailer.Priority
        Get
            Return _priority
        End Get
        Set(ByVal Value As MailPriority)
            _priority = Value
        End Set
    End Property

    Public Property Subject() As String Implements iMailer.Subject
        Get
            Return _subject
        End Get
        Set(ByVal Value As String)
            _subject = Value
        End Set
    End Property

    Public Property SmtpServers() As ServerProperties() Implements iMailer.SmtpServers
        Get
            Return _smtpServers
        End Get
        Set(ByVal Value As ServerProperties())
            _smtpServers = Value
        End Set
    End Property

    Public Property DnsServers() As String() Implements iMailer.DnsServers
        Get
            Return _dnsServers
        End Get
        Set(ByVal Value As String())
            _dnsServers = Value
        End Set
    End Property

    Public Property Body() As String Implements iMailer.Body
        Get
            Return _body
        End Get
        Set(ByVal Value As String)
            _body = Value
        End Set
    End Property

    Public Property From() As String Implements iMailer.From
        Get
            Return _from
        End Get
        Set(ByVal Value As String)
            _from = Value
        End Set
    End Property

    Public Property FromName() As String Implements iMailer.FromName
        Get
            Return _fromName
        End Get
        Set(ByVal Value As String)
            _fromName = Value
        End Set
    End Property

    Public Sub sendTo(ByVal email As String) Implements iMailer.sendTo
        recipients.Add(email)
    End Sub

    Public Sub sendTo(ByVal emails() As String) Implements iMailer.sendTo
        recipients.AddRange(emails)
    End Sub

    Public Sub sendTo(ByRef emails As System.Collections.IList) Implements iMailer.sendTo
        recipients.AddRange(emails)
    End Sub

    Public Sub clearSendToCollection() Implements iMailer.clearSendToCollection
        recipients.Clear()
    End Sub

    ''' <summary>
    ''' On a separate thread this returns True at once, and the events tell the outcome;
    ''' otherwise it returns whether every mail was sent.
    ''' </summary>
    Public Function Send(Optional ByVal separateThread As Boolean = False, Optional ByRef Tag As Object = Nothing) As Boolean Implements iMailer.Send
        Dim mails As New ArrayList(recipients)
        Dim item As TableProvider.ITableProviderItem = TryCast(Tag, TableProvider.ITableProviderItem)
        If separateThread Then
            Dim worker As New Thread(AddressOf SendAllOnThread)
            worker.IsBackground = True
            worker.Start(New Object() {mails, item})
            Return True
        End If
        Return SendAll(mails, item)
    End Function

    ''' <summary>
    ''' The thread's start: its state holds the mails and the tag.
    ''' </summary>
    Private Sub SendAllOnThread(ByVal state As Object)
        Dim arguments As Object() = CType(state, Object())
        SendAll(CType(arguments(0), ArrayList), CType(arguments(1), TableProvider.ITableProviderItem))
    End Sub

    ''' <summary>
    ''' A mail refused for its own address is reported unsent by itself, and the rest are still
    ''' sent. Once every server has failed for one mail, that mail and the rest are reported
    ''' unsent with the last error.
    ''' </summary>
    Private Function SendAll(ByVal mails As ArrayList, ByVal tag As TableProvider.ITableProviderItem) As Boolean
        Dim sent As New ArrayList
        Dim lastError As Exception = Nothing
        Dim refused As Boolean
        Dim anyRefused As Boolean = False
        Dim i As Integer
        For i = 0 To mails.Count - 1
            lastError = SendOne(CStr(mails(i)), refused)
            If lastError Is Nothing Then
                sent.Add(mails(i))
            ElseIf refused Then
                anyRefused = True
                RaiseEvent failedSendingTo(lastError, mails.GetRange(i, 1), tag)
                lastError = Nothing
            Else
                Exit For
            End If
        Next
        If sent.Count > 0 Then RaiseEvent successfullySentTo(sent)
        If lastError Is Nothing Then Return Not anyRefused
        RaiseEvent failedSendingTo(lastError, mails.GetRange(i, mails.Count - i), tag)
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing once a server took the mail, else the error of the last server tried;
    ''' refused tells that the address itself was at fault, which no other server is asked about.
    ''' </summary>
    Private Function SendOne(ByVal mail As String, ByRef refused As Boolean) As Exception
        Dim lastError As Exception = New InvalidOperationException("No SMTP server is set.")
        Dim recipient As MailAddress
        refused = True
        Try
            recipient = New MailAddress(mail)
        Catch ex As FormatException
            Return ex
        End Try
        refused = False
        If SmtpServers Is Nothing Then Return lastError
        For Each server As ServerProperties In SmtpServers
            Try
                Using message As New MailMessage(New MailAddress(From, FromName), recipient)
                    message.Subject = Subject
                    message.Body = Body
                    message.IsBodyHtml = isHTML
                    message.Priority = Priority
                    Dim client As New SmtpClient(server.Address, server.Port)
                    If server.UserName <> "" Then client.Credentials = New NetworkCredential(server.UserName, server.Password)
                    client.Send(message)
                End Using
                Return Nothing
            Catch ex As SmtpFailedRecipientException
                refused = True
                Return ex
            Catch ex As Exception
                lastError = ex
            End Try
        Next
        Return lastError
    End Function

End Class
