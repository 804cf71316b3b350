''' <summary>
''' Takes photos through Form2's camera menu item and checks either the CAM.jpg left in the temp
''' folder or the pixels the window paints. PointCamera writes a red photo and sets CAMERA_PICTURE,
''' which is process-wide, so each test sets or clears it before clicking MenuItem2. Each window
''' gets a 640×480 box and 25 percent.
''' </summary>
Public Class CameraTests

    ' Takes a photo of the given size with the Camera menu; returns the size of the CAM.jpg it saved.
    Private Function TakePhoto(ByVal mode As Integer, ByVal width As Integer, ByVal height As Integer) As Size
        Dim folder As String = NewFolder()
        PointCamera(folder, width, height)
        Using window As New Form2(folder, mode, 640, 480, 25, "Work", "to@example.com")
            window.MenuItem2.PerformClick()
        End Using
        Using saved As New Bitmap(folder & "\CAM.jpg")
            Return saved.Size
        End Using
    End Function

    ''' <summary>
    ''' Size mode is expected to scale by the smaller ratio: 2000×1000 gives min(640/2000, 480/1000)
    ''' = 0.32, so 640×320, and 1000×2000 gives min(0.64, 0.24) = 0.24, so 240×480.
    ''' </summary>
    <Theory>
    <InlineData(2000, 1000, 640, 320)>
    <InlineData(1000, 2000, 240, 480)>
    Public Sub SizeModeFitsPhotoInsideBox(ByVal width As Integer, ByVal height As Integer, ByVal fitWidth As Integer, ByVal fitHeight As Integer)
        Assert.Equal(New Size(fitWidth, fitHeight), TakePhoto(0, width, height))
    End Sub

    <Fact>
    Public Sub PercentModeScalesPhoto()
        ' Percent mode ignores the box: 1000×600 at 25 percent gives 250×150.
        Assert.Equal(New Size(250, 150), TakePhoto(1, 1000, 600))
    End Sub

    <Fact>
    Public Sub CancelledCameraLeavesCamJpg()
        Dim folder As String = NewFolder()
        File.WriteAllText(folder & "\CAM.jpg", "earlier photo")
        Environment.SetEnvironmentVariable("CAMERA_PICTURE", Nothing)
        Using window As New Form2(folder, 0, 640, 480, 25, "Work", "to@example.com")
            window.MenuItem2.PerformClick()
        End Using
        Assert.Equal("earlier photo", File.ReadAllText(folder & "\CAM.jpg"))
    End Sub

    <Fact>
    Public Sub PaintDrawsPhotoFittedAndCentredAboveSubject()
        Dim folder As String = NewFolder()
        PointCamera(folder, 100, 400)
        Using window As New Form2(folder, 0, 640, 480, 25, "Work", "to@example.com")
            window.Show()
            ' Both points sit halfway between the client top and TextBox1, one at the centre and
            ' one a sixth across; the 100×400 portrait photo is expected to cover only the centre.
            Dim middle As Point = window.PointToScreen(New Point(window.ClientSize.Width \ 2, window.TextBox1.Top \ 2))
            Dim aside As Point = window.PointToScreen(New Point(window.ClientSize.Width \ 6, window.TextBox1.Top \ 2))
            Dim isRed = Function(p As Point) As Boolean
                            window.Refresh()
                            Application.DoEvents()
                            Using screen As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(screen)
                                g.CopyFromScreen(p, Point.Empty, screen.Size)
                                Dim c As Color = screen.GetPixel(0, 0)
                                ' Refreshing and pumping messages first lets the paint reach the
                                ' screen, and the loose red test allows for JPEG colour shift.
                                Return c.R > 200 AndAlso c.G < 80
                            End Using
                        End Function
            Assert.False(isRed(middle))
            window.MenuItem2.PerformClick()
            Assert.True(isRed(middle))
            Assert.False(isRed(aside))
        End Using
    End Sub

End Class
