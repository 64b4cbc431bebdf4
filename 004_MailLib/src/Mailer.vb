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

    Public Event successfullySentTo(ByVal mails As System.Collections.IList) Implements iMailer.successfullySentTo
    Public Event failedSendingTo(ByVal ex As Exception, ByVal mails As System.Collections.IList, ByRef Tag As TableProvider.ITableProviderItem) Implements iMailer.failedSendingTo

    Public Property isHTML() As Boolean Implements iMailer.isHTML
    Public Property Priority() As MailPriority = MailPriority.Normal Implements iMailer.Priority
    Public Property Subject() As String Implements iMailer.Subject
    Public Property SmtpServers() As ServerProperties() Implements iMailer.SmtpServers
    Public Property DnsServers() As String() Implements iMailer.DnsServers
    Public Property Body() As String Implements iMailer.Body
    Public Property From() As String Implements iMailer.From
    Public Property FromName() As String Implements iMailer.FromName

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
            Dim worker As New Thread(Sub() SendAll(mails, item))
            worker.IsBackground = True
            worker.Start()
            Return True
        End If
        Return SendAll(mails, item)
    End Function

    ''' <summary>
    ''' Once every server has failed for one mail, that mail and the rest are reported unsent
    ''' with the last error.
    ''' </summary>
    Private Function SendAll(ByVal mails As ArrayList, ByVal tag As TableProvider.ITableProviderItem) As Boolean
        Dim sent As New ArrayList
        Dim lastError As Exception = Nothing
        For Each mail As String In mails
            lastError = SendOne(mail)
            If lastError IsNot Nothing Then Exit For
            sent.Add(mail)
        Next
        If sent.Count > 0 Then RaiseEvent successfullySentTo(sent)
        If lastError Is Nothing Then Return True
        RaiseEvent failedSendingTo(lastError, mails.GetRange(sent.Count, mails.Count - sent.Count), tag)
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing once a server took the mail, else the error of the last server tried.
    ''' </summary>
    Private Function SendOne(ByVal mail As String) As Exception
        Dim lastError As Exception = New InvalidOperationException("No SMTP server is set.")
        For Each server As ServerProperties In If(SmtpServers, New ServerProperties() {})
            Try
                Using message As New MailMessage(New MailAddress(From, FromName), New MailAddress(mail))
                    message.Subject = Subject
                    message.Body = Body
                    message.IsBodyHtml = isHTML
                    message.Priority = Priority
                    Dim client As New SmtpClient(server.Address, server.Port)
                    If server.UserName <> "" Then client.Credentials = New NetworkCredential(server.UserName, server.Password)
                    client.Send(message)
                End Using
                Return Nothing
            Catch ex As Exception
                lastError = ex
            End Try
        Next
        Return lastError
    End Function

End Class
