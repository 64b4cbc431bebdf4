Imports System.Net.Mail

''' <summary>
''' Contract for mail senders. Results come through successfullySentTo and failedSendingTo. When
''' Send runs on a separate thread, these events are the way to learn which mails were delivered or
''' failed.
''' </summary>
Public Interface iMailer

#Region " Events "

    ''' <summary>
    ''' Raises when Mail (or list of mails) has been successfully sent
    ''' </summary>
    ''' <param name="mails">List of sent mails</param>
    Event successfullySentTo(ByVal mails As System.Collections.IList)

    ''' <summary>
    ''' Raises when there was an error sending Mail (or list of mails)
    ''' </summary>
    ''' <param name="ex">Error</param>
    ''' <param name="mails">List of unsent mails</param>
    ''' <param name="Tag">Tag object, if any was specified in Send()</param>
    Event failedSendingTo(ByVal ex As Exception, ByVal mails As System.Collections.IList, ByRef Tag As TableProvider.ITableProviderItem)

#End Region

#Region " Methods "

    ''' <summary>
    ''' Starts sending mails
    ''' </summary>
    ''' <param name="separateThread">Runs Send in a separate thread. successfullySentTo or failedSendingTo will be raised if error occurs.</param>
    ''' <param name="Tag">Object (usually, current TableProvider's entry) supplied for failedSendingTo event</param>
    Function Send(Optional ByVal separateThread As Boolean = False, Optional ByRef Tag As Object = Nothing) As Boolean

    ''' <summary>
    ''' Sets message recipient
    ''' </summary>
    Sub sendTo(ByVal email As String)

    ''' <summary>
    ''' Copy recipients from array
    ''' </summary>
    Sub sendTo(ByVal emails() As String)

    ''' <summary>
    ''' Copy recipients from collection. Fast way to add existing recipient (or rather list of recipients) to enother message.
    ''' </summary>
    ''' <remarks>Better variant would be to use array as Parameter.</remarks>
    Sub sendTo(ByRef emails As System.Collections.IList)

    ''' <summary>
    ''' Clears all cached recipients. This method may be useful when reusing class instance to send several messages.
    ''' </summary>
    ''' <remarks>Message properties are not cleared</remarks>
    Sub clearSendToCollection()

#End Region

    ''' <summary>
    ''' These message settings are kept by clearSendToCollection, so a reused instance sends them
    ''' again until they are overwritten.
    ''' </summary>
    Property isHTML() As Boolean
    ''' <summary>
    ''' Uses the System.Net.Mail priority values: Normal, Low or High.
    ''' </summary>
    Property Priority() As MailPriority
    Property Subject() As String

    ''' <summary>
    ''' Returns array of defined SMTP servers addresses
    ''' </summary>
    Property SmtpServers() As ServerProperties()

    ''' <summary>
    ''' Returns array of defined DNS servers addresses
    ''' </summary>
    Property DnsServers() As String()

    Property Body() As String
    ''' <summary>
    ''' From is the sender address; FromName is the display name paired with it.
    ''' </summary>
    Property From() As String
    Property FromName() As String

End Interface
