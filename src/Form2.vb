' Shows a camera photo on the form, shrinks it and emails it with a subject and body. The
' constructor stores a work folder, a resize mode with its targets, an account name and a
' recipient address. MenuItem2 captures a still to CAM.jpg in that folder and overwrites it with a
' scaled copy. Paint reloads the same file and draws it fitted above TextBox1. MenuItem1 attaches
' the file, sends through SendMsg and then synchronizes the account, so a photo must exist before
' sending.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports System

Imports Microsoft.WindowsMobile.PocketOutlook
Imports Microsoft.WindowsMobile.Forms

Public Class Form2

    Private S_Path As String = ""
    ''' <summary>
    ''' Mode 1 scales by the percentage in Sn_RedPer; any other value fits the image inside a
    ''' Sn_RedX by Sn_RedY box.
    ''' </summary>
    Private R_Mode As Integer = 0       '0=サイズ 1=%
    Private Sn_RedX As Single = 0
    Private Sn_RedY As Single = 0
    Private Sn_RedPer As Single = 0
    ''' <summary>
    ''' Matched against EmailAccount.Name in SendMsg and passed to Synchronize after a send.
    ''' </summary>
    Private S_MAC As String = ""
    Private S_Mail As String = ""

    Public Sub New(ByVal RS_Path As String, ByVal RR_Mode As Integer, ByVal RSn_RedX As Single, _
ByVal RSn_RedY As Single, ByVal RSn_RedPer As Single, ByVal RS_MAC As String, ByVal RS_Mail As String)
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        '変数説明↓
        'S_Path = 一時フォルダ指定
        'R_Mode = 0=サイズ1=%
        'Sn_RedX ,Sn_RedY = サイズ指定
        'Sn_RedPer = %指定

        S_Path = RS_Path
        R_Mode = RR_Mode
        Sn_RedX = RSn_RedX
        Sn_RedY = RSn_RedY
        Sn_RedPer = RSn_RedPer
        S_MAC = RS_MAC
        S_Mail = RS_Mail
    End Sub

    Private Sub Form2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub Form2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim S_Path2 As String = S_Path
        ' S_Path must not be empty, since Substring with a start of Length - 1 cannot run on an
        ' empty string.
        If S_Path2.Substring(S_Path2.Length - 1, 1) <> "\" Then S_Path2 = S_Path2 & "\"

        Dim fs As FileStream
        Dim Src1 As Bitmap
        Try
            fs = New FileStream(S_Path2 & "CAM.jpg", FileMode.Open, FileAccess.Read)
            Src1 = New Bitmap(fs)
        Catch ex As Exception
            ' If the file does not exist yet, the form is left unpainted.
            If fs IsNot Nothing Then fs.Close()
            Exit Sub
        End Try

        Dim BS_Width As Single = Me.Width
        ' The drawing area is the form width by the space above TextBox1.
        Dim BS_Height As Single = Me.TextBox1.Top

        Dim Sn_RedX As Single = 0
        Dim Sn_RedY As Single = 0

        ' Fit to width first, then to height if needed: a 640x480 image in a 240x150 area gives
        ' 0.375, whose height of 180 exceeds 150, so the factor becomes 150/480 = 0.3125 and the
        ' image is drawn at 200x150.
        Dim N_Red As Double = BS_Width / Src1.Width

        If BS_Height < Src1.Height * N_Red Then
            N_Red = BS_Height / Src1.Height
        End If

        Sn_RedX = Src1.Width * N_Red
        Sn_RedY = Src1.Height * N_Red


        ' Centers the picture, so the example above starts at x = 20, y = 0.
        Dim n_StartX As Single = (BS_Width - Sn_RedX) / 2
        Dim n_StartY As Single = (BS_Height - Sn_RedY) / 2

        Dim g As Graphics = Me.CreateGraphics()
        Dim rectDst = New Rectangle( _
                           CInt(n_StartX), _
                           CInt(n_StartY), _
                           CInt(Sn_RedX), _
                           CInt(Sn_RedY))
        Dim rectSrc = New Rectangle( _
                          0, 0, _
                          Src1.Width, _
                          Src1.Height)

        g.DrawImage(Src1, rectDst, rectSrc, GraphicsUnit.Pixel)

        ' The stream is closed only after drawing, so the file is not held open when a later
        ' capture overwrites it.
        fs.Close()
        Src1.Dispose()
        g.Dispose()

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click


        Dim cameraDialog As New CameraCaptureDialog()
        Dim S_Path2 As String = S_Path
        If S_Path2.Substring(S_Path2.Length - 1, 1) <> "\" Then S_Path2 = S_Path2 & "\"

        cameraDialog.DefaultFileName = "CAM.jpg"
        cameraDialog.InitialDirectory = S_Path2
        cameraDialog.StillQuality = CameraCaptureStillQuality.High
        cameraDialog.Mode = CameraCaptureMode.Still
        cameraDialog.Title = "撮影"

        Dim result As DialogResult = cameraDialog.ShowDialog()

        ' On cancel, any earlier CAM.jpg is kept unchanged.
        If result <> DialogResult.OK Then
            Return
        End If

        Dim fs As FileStream
        Dim Src1 As Bitmap
        Dim Sn_RedX As Double
        Dim Sn_RedY As Double

        fs = New FileStream(S_Path2 & "CAM.jpg", FileMode.Open, FileAccess.Read)
        Src1 = New Bitmap(fs)

        If R_Mode = 1 Then

            ' Percentage example: a 2048 pixel wide image at 25 becomes 512 wide.
            Sn_RedX = (Src1.Width / 100) * Sn_RedPer
            Sn_RedY = (Src1.Height / 100) * Sn_RedPer

        Else

            Dim N_Red As Double
            ' The Me. fields are the constructor targets; the locals of the same name hold the
            ' result. A 1600x1200 image in a 640x640 box gives 0.4 and 640x480.
            N_Red = Me.Sn_RedX / Src1.Width


            If Me.Sn_RedY < Src1.Height * N_Red Then
                N_Red = Me.Sn_RedY / Src1.Height
            End If

            Sn_RedX = Src1.Width * N_Red
            Sn_RedY = Src1.Height * N_Red

        End If


        Dim Dst1 As New Bitmap(CInt(Sn_RedX), CInt(Sn_RedY))
        Dim g As Graphics = Graphics.FromImage(Dst1)

        Dim rectDst1 = New Rectangle( _
                           0, 0, _
                           CInt(Sn_RedX), _
                           CInt(Sn_RedY))
        Dim rectSrc = New Rectangle( _
                          0, 0, _
                          Src1.Width, _
                          Src1.Height)

        g.DrawImage(Src1, rectDst1, rectSrc, GraphicsUnit.Pixel)

        ' The source stream is closed and disposed before Save, because Save writes to the same
        ' path the stream has open.
        fs.Close()
        Src1.Dispose()
        Src1 = Nothing

        Dst1.Save(S_Path2 & "CAM.jpg", ImageFormat.Jpeg)

        Dst1.Dispose()
        Dst1 = Nothing

        g.Dispose()


    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click


        'メール処理に必要なオブジェクト
        Dim Msg As EmailMessage
        Dim msgAttachment As Attachment
        Dim MailTo As Recipient

        'メールオブジェクトの作成
        Msg = New EmailMessage

        'メール項目を取得
        Msg.Subject = Me.TextBox1.Text      '標題
        Msg.BodyText = Me.TextBox2.Text         '本文
        MailTo = New Recipient(S_Mail) '送信先メールアドレス

        '宛先に送信先メールアドレスオブジェクトを追加
        Msg.To.Add(MailTo)

        Dim S_Path2 As String = S_Path
        If S_Path2.Substring(S_Path2.Length - 1, 1) <> "\" Then S_Path2 = S_Path2 & "\"

        '画像ファイル存在チェック

        If File.Exists(S_Path2 & "CAM.jpg") = False Then
            MsgBox("画像ファイルがありません。")
            Exit Sub
        End If

        '画像ファイルを添付
        msgAttachment = New Attachment(S_Path2 & "CAM.jpg")

        'メールオブジェクトに添付ファイルを追加
        Msg.Attachments.Add(msgAttachment)

        '送信処理呼び出し
        Dim bl_Send As Boolean
        bl_Send = SendMsg(Msg)

        ' False means no account named S_MAC was found or Send threw; in the second case SendMsg
        ' has already shown its own message.
        If bl_Send = False Then

            MsgBox("送信処理失敗" & vbCrLf & "ACの設定を確認してください。")


        Else
            '送信成功の場合
            Try

                ' Synchronize runs only after a successful send, on the same account name.
                Microsoft.WindowsMobile.PocketOutlook.MessagingApplication.Synchronize(S_MAC)

            Catch ex As Exception

                MsgBox("送信処理失敗" & vbCrLf & "ACの設定を確認後、メールボタンを押して、メニューから送受信を行ってください。")

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Sends through the first account whose Name equals S_MAC and returns True only when Send
    ''' completes without an exception.
    ''' </summary>
    Private Function SendMsg(ByVal MSG As EmailMessage) As Boolean

        '全てのメールアカウントを取得するセッションを生成
        Using Session As New Microsoft.WindowsMobile.PocketOutlook.OutlookSession()
            '全てのメールアカウントに対して
            For Each ThisAccount As EmailAccount In Session.EmailAccounts
                If ThisAccount.Name = S_MAC Then

                    Try
                        ThisAccount.Send(MSG)
                    Catch ex As Exception
                        MsgBox("送信処理失敗")
                        Return False
                    End Try

                    ' Returning inside Using still disposes the session.
                    Return True

                End If
            Next
        End Using

        Return False

    End Function

End Class
