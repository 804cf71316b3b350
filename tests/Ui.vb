Module Ui

    ' A new empty folder for Form2's temp folder or the mail store.
    Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
    End Function

    ' Saves a red JPEG photo of the given size.
    Sub SavePhoto(ByVal file As String, ByVal width As Integer, ByVal height As Integer)
        Using photo As New Bitmap(width, height), g As Graphics = Graphics.FromImage(photo)
            g.Clear(Color.Red)
            photo.Save(file, ImageFormat.Jpeg)
        End Using
    End Sub

    ' Points the camera stand-in at a new red photo of the given size in the folder.
    Sub PointCamera(ByVal folder As String, ByVal width As Integer, ByVal height As Integer)
        SavePhoto(folder & "/picture.jpg", width, height)
        Environment.SetEnvironmentVariable("CAMERA_PICTURE", folder & "/picture.jpg")
    End Sub

    ' Clicks a menu item, closing each message box it shows; returns their texts joined by "|".
    Function Click(ByVal item As MenuItem) As String
        Dim shown As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                       shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        item.PerformClick()
        timer.Dispose()
        Return String.Join("|", shown)
    End Function

End Module
