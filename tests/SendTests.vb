''' <summary>
''' Sends through Form2's mail menu item into a fresh mail store named by MAIL_STORE, with the
''' accounts Work and Blocked, and reads the texts of the message boxes through Click. A good send
''' must leave exactly one mail in Work's Sent folder and none in its Outbox. Each failure must show
''' its message and leave no mail in any Sent folder.
''' </summary>
Public Class SendTests

    Private ReadOnly Store As String = NewFolder()
    Private ReadOnly Folder As String = NewFolder()

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Store, "Work"))
        Directory.CreateDirectory(Path.Combine(Store, "Blocked"))
        File.WriteAllText(Path.Combine(Store, "Blocked", "Sent"), "")
        Environment.SetEnvironmentVariable("MAIL_STORE", Store)
    End Sub

    Private Function SentMail() As String()
        ' Matching "/Sent/" keeps only the mails that Synchronize moved and skips any left in an
        ' Outbox.
        Return Directory.GetFiles(Store, "*.eml", SearchOption.AllDirectories).Where(Function(f) f.Contains("/Sent/")).ToArray()
    End Function

    <Fact>
    Public Sub SendsPhotoWithSubjectAndBodyThroughAccount()
        SavePhoto(Folder & "\CAM.jpg", 64, 48)
        Using window As New Form2(Folder, 0, 640, 480, 25, "Work", "to@example.com")
            window.TextBox1.Text = "Harbour"
            window.TextBox2.Text = "Taken at noon"
            Assert.Equal("", Click(window.MenuItem1))
        End Using
        Dim mail As String = File.ReadAllText(Assert.Single(Directory.GetFiles(Path.Combine(Store, "Work", "Sent"))))
        Assert.Contains("To: to@example.com", mail)
        Assert.Contains("Subject: Harbour", mail)
        Assert.Contains("Taken at noon", mail)
        Assert.Contains("content-type: image/jpeg", mail, StringComparison.OrdinalIgnoreCase)
        Assert.Empty(Directory.GetFiles(Path.Combine(Store, "Work", "Outbox")))
    End Sub

    ''' <summary>
    ''' The cases are no CAM.jpg, an account Home that is absent from the store, a bad recipient
    ''' that shows two boxes, and the Blocked account.
    ''' </summary>
    <Theory>
    <InlineData(False, "Work", "to@example.com", "画像ファイルがありません。")>
    <InlineData(True, "Home", "to@example.com", "送信処理失敗" & vbCrLf & "ACの設定を確認してください。")>
    <InlineData(True, "Work", "no address", "送信処理失敗|送信処理失敗" & vbCrLf & "ACの設定を確認してください。")>
    <InlineData(True, "Blocked", "to@example.com", "送信処理失敗" & vbCrLf & "ACの設定を確認後、メールボタンを押して、メニューから送受信を行ってください。")>
    Public Sub FailureShowsMessageAndNothingIsSent(ByVal photo As Boolean, ByVal account As String, ByVal recipient As String, ByVal message As String)
        If photo Then SavePhoto(Folder & "\CAM.jpg", 64, 48)
        Using window As New Form2(Folder, 0, 640, 480, 25, account, recipient)
            Assert.Equal(message, Click(window.MenuItem1))
        End Using
        Assert.Empty(SentMail())
    End Sub

End Class
