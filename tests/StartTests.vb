''' <summary>
''' Runs Program.Main twice. With seven arguments, Main blocks in Application.Run, so a 200 ms timer
''' finds the open Form2, records its title and both text boxes, takes a photo and closes the
''' window, which ends the loop; percent 50 turns 200×100 into 100×50. With one argument, the usage
''' line goes to a redirected Console.Out, which is restored afterwards.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub OpensEmptyWindowFromSevenSettingsElsePrintsUsage()
        Dim folder As String = NewFolder()
        PointCamera(folder, 200, 100)
        Dim seen As String = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim window As Form2 = Application.OpenForms.OfType(Of Form2)().FirstOrDefault()
                                   If window Is Nothing Then Return
                                   seen = window.Text & "|" & window.TextBox1.Text & "|" & window.TextBox2.Text
                                   window.MenuItem2.PerformClick()
                                   window.Close()
                               End Sub
        timer.Start()
        Program.Main({folder, "1", "640", "480", "50", "Work", "to@example.com"})
        timer.Dispose()
        Assert.Equal("CaptMail||", seen)
        Using photo As New Bitmap(folder & "\CAM.jpg")
            Assert.Equal(New Size(100, 50), photo.Size)
        End Using

        Dim saved As TextWriter = Console.Out
        Dim out As New StringWriter()
        Console.SetOut(out)
        Program.Main({"one"})
        Console.SetOut(saved)
        Assert.StartsWith("usage: ", out.ToString())
    End Sub

End Class
