' Stand-in for the device's mail (Microsoft.WindowsMobile.PocketOutlook), which is not to be had off
' the device. The mail store is the folder that the environment variable MAIL_STORE names; each of
' its subfolders is one mail account. Send writes an .eml file into the account's Outbox, and
' Synchronize, standing in for send and receive, moves the Outbox into Sent.

Namespace Microsoft.WindowsMobile.PocketOutlook

    Public Class Recipient
        Friend ReadOnly Address As String
        Public Sub New(ByVal address As String)
            Me.Address = address
        End Sub
    End Class

    Public Class Attachment
        Friend ReadOnly FileName As String
        Public Sub New(ByVal fileName As String)
            Me.FileName = fileName
        End Sub
    End Class

    Public Class EmailMessage
        Public Property Subject As String
        Public Property BodyText As String
        Public ReadOnly Property [To] As New List(Of Recipient)
        Public ReadOnly Property Attachments As New List(Of Attachment)
    End Class

    Public Class EmailAccount

        Private ReadOnly Folder As String

        Friend Sub New(ByVal folder As String)
            Me.Folder = folder
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(Folder)
            End Get
        End Property

        Private ReadOnly Property Outbox As String
            Get
                Return Path.Combine(Folder, "Outbox")
            End Get
        End Property

        Public Sub Send(ByVal message As EmailMessage)
            Directory.CreateDirectory(Outbox)
            Using mail As New MailMessage()
                mail.From = New MailAddress(Environment.UserName & "@localhost", Name)
                For Each r As Recipient In message.To
                    mail.To.Add(r.Address)
                Next
                mail.Subject = message.Subject
                mail.Body = message.BodyText
                For Each a As Attachment In message.Attachments
                    mail.Attachments.Add(New Net.Mail.Attachment(a.FileName))
                Next
                Dim client As New SmtpClient()
                client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                client.PickupDirectoryLocation = Outbox
                client.Send(mail)
            End Using
        End Sub

        Friend Sub Synchronize()
            Dim sent As String = Path.Combine(Folder, "Sent")
            Directory.CreateDirectory(sent)
            If Not Directory.Exists(Outbox) Then Return
            For Each f As String In Directory.GetFiles(Outbox)
                File.Move(f, Path.Combine(sent, Path.GetFileName(f)))
            Next
        End Sub

    End Class

    Public Class OutlookSession
        Implements IDisposable

        Public ReadOnly Property EmailAccounts As New List(Of EmailAccount)

        Public Sub New()
            Dim store As String = Environment.GetEnvironmentVariable("MAIL_STORE")
            If String.IsNullOrEmpty(store) OrElse Not Directory.Exists(store) Then Return
            For Each folder As String In Directory.GetDirectories(store)
                EmailAccounts.Add(New EmailAccount(folder))
            Next
        End Sub

        ' The stand-in holds no messaging session of the device's, so there is nothing to release.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class MessagingApplication

        Public Shared Sub Synchronize(ByVal accountName As String)
            Using session As New OutlookSession()
                For Each account As EmailAccount In session.EmailAccounts
                    If account.Name = accountName Then
                        account.Synchronize()
                        Return
                    End If
                Next
            End Using
            Throw New ArgumentException("No mail account named " & accountName)
        End Sub

    End Class

End Namespace
