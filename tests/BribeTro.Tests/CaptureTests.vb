Imports System.Drawing.Imaging
Imports System.IO

Public Class CaptureTests
    Inherits ProgramTest

    Private ReadOnly Property Jpeg As String
        Get
            ' Every capture is expected under this fixed name in the temp folder, which the base
            ' class recreates empty before each test, so the file never exists beforehand.
            Return Path.Combine(TempFolder, "Webcam.jpg")
        End Get
    End Property

    ''' <summary>
    ''' Modal closes each window that the click opens and returns their descriptions, so an empty
    ''' list means no message box appeared.
    ''' </summary>
    Private Function Capture(ByVal f As frmWebcam) As List(Of String)
        Return Modal(Sub() f.btnCapture.PerformClick())
    End Function

    <Fact>
    Public Sub CaptureSavesRightPictureAsJpegInTempFolderAndCloses()
        Dim f As frmWebcam = Start()
        f.btnCopy.PerformClick()
        ' Cloned so that the part chosen before the capture can still be compared after a
        ' successful capture has closed the form.
        Dim part As Bitmap = CType(f.picImage.Image.Clone(), Bitmap)
        Assert.Empty(Capture(f))

        Using saved As New Bitmap(Jpeg)
            Assert.Equal(ImageFormat.Jpeg, saved.RawFormat)
            Assert.Equal(part.Size, saved.Size)
            Dim expected As Color = part.GetPixel(part.Width \ 2 + 10, part.Height \ 2)
            Dim actual As Color = saved.GetPixel(part.Width \ 2 + 10, part.Height \ 2)
            ' JPEG is lossy, so the summed R, G and B difference at a point 10 px right of centre
            ' may be up to 30 rather than exactly 0.
            Assert.InRange(Math.Abs(CInt(expected.R) - actual.R) + Math.Abs(CInt(expected.G) - actual.G) + Math.Abs(CInt(expected.B) - actual.B), 0, 30)
        End Using
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ZoomedCaptureKeepsRightPictureSize()
        Dim f As frmWebcam = Start()
        Drag(f.picWebcam, 10, 20, 110, 100)
        f.resizingTrackBar.Value = 2
        Capture(f)

        Using saved As New Bitmap(Jpeg)
            ' A 100 x 80 drag zoomed by 2 must be saved at the zoomed 200 x 160, not at the
            ' selection size.
            Assert.Equal(New Size(200, 160), saved.Size)
        End Using
    End Sub

    <Fact>
    Public Sub NoPartChosenSavesNothing()
        Dim f As frmWebcam = Start()
        ' Without a Copy or a drag no part is chosen, so Capture should stay silent, write nothing
        ' and leave the form open.
        Assert.Empty(Capture(f))
        Assert.False(File.Exists(Jpeg))
        Assert.False(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub MissingTempFolderShowsMessageAndSavesNothing()
        Dim f As frmWebcam = Start()
        f.btnCopy.PerformClick()
        ' Deleted after Copy so that only the save meets the missing folder; a non-recursive
        ' Delete works because the folder is still empty.
        Directory.Delete(TempFolder)

        Assert.Equal({"MessageBoxForm: Sie können dieses Bild nicht erstellen. Prüfen Sie bitte in den Einstellungen ob ihr Temp-Verzeichnis auf diesem PC verfügbar ist"}, Capture(f))
        Assert.False(File.Exists(Jpeg))
    End Sub

End Class
