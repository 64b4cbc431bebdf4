Imports System.Diagnostics
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Threading
Imports MailLib
Imports TableProvider
Imports Xunit

''' <summary>
''' Mail sent through iMailer to a real SMTP server on 127.0.0.1, Python's smtpd, which prints
''' each message it receives.
''' </summary>
Public Class MailerTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts its own smtpd process on its
    ''' own port.
    ''' </summary>
    Private ReadOnly server As Process
    ''' <summary>
    ''' Runs as a field initializer, before the constructor body that starts the server on this
    ''' port.
    ''' </summary>
    Private ReadOnly port As Integer = FreePort()
    ''' <summary>
    ''' Output lines arrive on a reader thread, so every access to this builder takes its lock.
    ''' </summary>
    Private ReadOnly received As New Text.StringBuilder
    ''' <summary>
    ''' Typed as the interface, so the tests use only members that iMailer exposes.
    ''' </summary>
    Private ReadOnly mailer As iMailer = New Mailer()

    Private Shared Function FreePort() As Integer
        ' Binding to port 0 lets the system choose an unused port; stopping the listener frees it
        ' for the server. It also yields ports that nothing listens on.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Public Sub New()
        ' -u keeps Python's output unbuffered so printed messages reach the reader at once;
        ' DebuggingServer prints each received message and never delivers it.
        Dim start As New ProcessStartInfo("python3", "-u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:" & port)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        server = Process.Start(start)
        ' The handler is attached before BeginOutputReadLine so no early line is lost.
        AddHandler server.OutputDataReceived, Sub(sender, e)
                                                  SyncLock received
                                                      received.AppendLine(e.Data)
                                                  End SyncLock
                                              End Sub
        server.BeginOutputReadLine()
        ' Waits up to about ten seconds for the server to accept a connection; the probe
        ' connection is opened and closed at once.
        For i As Integer = 1 To 100
            Try
                Using probe As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        ' A single server entry; ARefusingServer... replaces this list with its own.
        mailer.SmtpServers = New ServerProperties() {New ServerProperties() With {.Address = "127.0.0.1", .Port = port}}
        mailer.From = "orders@seldaren.example"
        mailer.FromName = "Batch Mailer"
        mailer.Subject = "Price list"
        mailer.Body = "Our prices for 2027."
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Killing and waiting releases the process and its port before the next test starts.
        server.Kill()
        server.WaitForExit()
    End Sub

    ''' <summary>
    ''' What the server printed once the given number of messages arrived.
    ''' </summary>
    Private Function Messages(ByVal count As Integer) As String
        ' DebuggingServer prints an "END MESSAGE" marker per message, so counting markers tells
        ' how many arrived. After about ten seconds it returns whatever came, and the assertions
        ' report the content.
        For i As Integer = 1 To 100
            SyncLock received
                If Text.RegularExpressions.Regex.Matches(received.ToString(), "END MESSAGE").Count >= count Then Return received.ToString()
            End SyncLock
            Thread.Sleep(100)
        Next
        Return received.ToString()
    End Function

    <Fact>
    Public Sub MailToTwoRecipientsArrivesWithSubjectBodyAndSender()
        Dim sent As IList = Nothing
        ' successfullySentTo fires once after the loop, with every delivered address in order.
        AddHandler mailer.successfullySentTo, Sub(mails) sent = mails
        ' Each recipient gets a separate message, which is why two messages are awaited below.
        mailer.sendTo(New String() {"ann@example.test", "bob@example.test"})
        Assert.True(mailer.Send())
        Assert.Equal(New String() {"ann@example.test", "bob@example.test"}, sent.Cast(Of String)().ToArray())
        Dim output As String = Messages(2)
        Assert.Contains("To: ann@example.test", output)
        Assert.Contains("To: bob@example.test", output)
        ' The sender header combines FromName and From.
        Assert.Contains("From: ""Batch Mailer"" <orders@seldaren.example>", output)
        Assert.Contains("Subject: Price list", output)
        Assert.Contains("Our prices for 2027.", output)
    End Sub

    <Fact>
    Public Sub RecipientsComeFromListsAndAreClearedWithMessageSettingsKept()
        Dim list As IList = New ArrayList From {"carl@example.test"}
        mailer.sendTo(list)
        mailer.sendTo("dora@example.test")
        mailer.isHTML = True
        mailer.Priority = MailPriority.High
        mailer.Body = "<b>Our prices</b>"
        ' Clearing drops carl and dora, but isHTML, Priority and Body set before it still apply to
        ' eve's message.
        mailer.clearSendToCollection()
        mailer.sendTo("eve@example.test")
        Assert.True(mailer.Send())
        Dim output As String = Messages(1)
        Assert.DoesNotContain("carl@example.test", output)
        Assert.Contains("To: eve@example.test", output)
        Assert.Contains("text/html", output)
        ' MailPriority.High is written as the X-Priority 1 header.
        Assert.Contains("X-Priority: 1", output)
    End Sub

    <Fact>
    Public Sub ARefusingServerRaisesFailedSendingToWithTheTag()
        ' Nothing listens on the first server, so the mail goes through the second.
        mailer.SmtpServers = New ServerProperties() {New ServerProperties() With {.Address = "127.0.0.1", .Port = FreePort()}, mailer.SmtpServers(0)}
        mailer.sendTo("ann@example.test")
        ' The first server's connection error is caught in SendOne, and the same mail is retried
        ' on the second server.
        Assert.True(mailer.Send())

        mailer.SmtpServers = New ServerProperties() {New ServerProperties() With {.Address = "127.0.0.1", .Port = FreePort()}}
        mailer.sendTo("bob@example.test")
        Dim table As New DataTable()
        table.Columns.Add("Email")
        table.Rows.Add("ann@example.test")
        Dim provider As New DatasetTableProvider(table)
        ' Send takes the tag ByRef As Object and TryCasts it to ITableProviderItem, passing the
        ' same instance to the event, hence Assert.Same.
        Dim entry As Object = provider.Item(0)
        Dim failed As IList = Nothing
        Dim tag As ITableProviderItem = Nothing
        Dim errorSeen As Exception = Nothing
        AddHandler mailer.failedSendingTo, Sub(ex, mails, ByRef t)
                                               errorSeen = ex
                                               failed = mails
                                               tag = t
                                           End Sub
        Assert.False(mailer.Send(False, entry))
        ' A refused connection is an SmtpException, not a recipient refusal, so sending stops and
        ' every remaining mail is reported in one event.
        Assert.IsType(Of SmtpException)(errorSeen)
        Assert.Equal(New String() {"ann@example.test", "bob@example.test"}, failed.Cast(Of String)().ToArray())
        Assert.Same(entry, tag)
    End Sub

    <Fact>
    Public Sub AMistypedRecipientIsReportedAloneAndTheOthersGetTheirMail()
        Dim sent As IList = Nothing
        ' An ArrayList that accumulates, because failedSendingTo can fire more than once in a
        ' single Send.
        Dim failed As New ArrayList
        Dim errorSeen As Exception = Nothing
        Dim tag As ITableProviderItem = Nothing
        AddHandler mailer.successfullySentTo, Sub(mails) sent = mails
        AddHandler mailer.failedSendingTo, Sub(ex, mails, ByRef t)
                                               errorSeen = ex
                                               failed.AddRange(mails)
                                               tag = t
                                           End Sub
        Dim table As New DataTable()
        table.Columns.Add("Email")
        ' Lacking an @, this address makes MailAddress throw FormatException. That failure is
        ' treated as the address's own fault, so it is reported alone and sending goes on.
        table.Rows.Add("kay mooring.test")
        Dim entry As Object = New DatasetTableProvider(table).Item(0)
        mailer.sendTo(New String() {"ivy@mooring.test", "kay mooring.test", "jo@mooring.test"})
        ' Send returns False because one address was refused, even though the other two were
        ' delivered.
        Assert.False(mailer.Send(False, entry))
        Assert.IsType(Of FormatException)(errorSeen)
        Assert.Equal(New String() {"kay mooring.test"}, failed.Cast(Of String)().ToArray())
        Assert.Same(entry, tag)
        Assert.Equal(New String() {"ivy@mooring.test", "jo@mooring.test"}, sent.Cast(Of String)().ToArray())
        Dim output As String = Messages(2)
        Assert.Contains("To: ivy@mooring.test", output)
        Assert.Contains("To: jo@mooring.test", output)
    End Sub

    <Fact>
    Public Sub SeparateThreadReturnsAtOnceAndTheEventsFollow()
        ' The success event is raised on the worker thread, so the test waits on this signal
        ' instead of the return value.
        Dim sent As New ManualResetEvent(False)
        Dim sendingThread As Integer = 0
        AddHandler mailer.successfullySentTo, Sub(mails)
                                                  sendingThread = Thread.CurrentThread.ManagedThreadId
                                                  sent.Set()
                                              End Sub
        mailer.sendTo("ann@example.test")
        ' With separateThread True, Send returns True at once, before any outcome is known.
        Assert.True(mailer.Send(True))
        Assert.True(sent.WaitOne(10000))
        ' The handler ran on the background worker, not on the test thread.
        Assert.NotEqual(Thread.CurrentThread.ManagedThreadId, sendingThread)
        Assert.Contains("To: ann@example.test", Messages(1))
    End Sub

End Class
