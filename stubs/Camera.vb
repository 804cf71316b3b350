' Stand-in for the device's camera (Microsoft.WindowsMobile.Forms), which is not to be had off the
' device. ShowDialog takes the picture from the image file that the environment variable
' CAMERA_PICTURE names; unset or missing, it answers as a camera that the user closed.

Namespace Microsoft.WindowsMobile.Forms

    Public Enum CameraCaptureStillQuality
        High
    End Enum

    Public Enum CameraCaptureMode
        Still
    End Enum

    Public Class CameraCaptureDialog

        Public Property DefaultFileName As String
        Public Property InitialDirectory As String
        Public Property StillQuality As CameraCaptureStillQuality
        Public Property Mode As CameraCaptureMode
        Public Property Title As String

        Public Function ShowDialog() As DialogResult
            Dim picture As String = Environment.GetEnvironmentVariable("CAMERA_PICTURE")
            If String.IsNullOrEmpty(picture) OrElse Not File.Exists(picture) Then Return DialogResult.Cancel
            File.Copy(picture, InitialDirectory & DefaultFileName, True)
            Return DialogResult.OK
        End Function

    End Class

End Namespace
