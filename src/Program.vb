''' <summary>
''' Checks for exactly seven arguments and prints usage otherwise; it then converts mode to Integer
''' and width, height and percent to Single, and runs Form2 until it closes.
''' </summary>
Module Program

    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        If args.Length <> 7 Then
            Console.WriteLine("usage: CamMailAPP.exe <temp folder> <resize mode 0=size 1=%> <width> <height> <percent> <mail account> <recipient address>")
            Return
        End If
        Application.Run(New Form2(args(0), CInt(args(1)), CSng(args(2)), CSng(args(3)), CSng(args(4)), args(5), args(6)))
    End Sub

End Module
