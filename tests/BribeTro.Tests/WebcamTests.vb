''' <summary>
''' Drives the main window through live view, drag selection, zoom, copy, menu commands and its
''' public helpers, checking images, label texts, dialogs and the saved config. Each test starts
''' from the base class's fresh state: cameras CamA and CamB, no config file and an empty temp
''' folder.
''' </summary>
Public Class WebcamTests
    Inherits ProgramTest

    <Fact>
    Public Sub LiveViewShowsNewCameraFrameEvery250ms()
        Dim f As frmWebcam = Start()
        Dim first As Image = f.picWebcam.Image
        ' Pumps the message loop for 600 ms, long enough for at least two 250 ms timer ticks to
        ' replace the image.
        Pump(600)

        Assert.Equal(250, f.tmrRecognition.Interval)
        Assert.NotSame(first, f.picWebcam.Image)
        Assert.Equal(New Size(640, 480), f.picWebcam.Image.Size)
    End Sub

    <Fact>
    Public Sub DragSelectsPartAtSelectionSize()
        Dim f As frmWebcam = Start()
        ' Dragging from (10,20) to (110,100) selects a part of 110-10 = 100 by 100-20 = 80.
        Drag(f.picWebcam, 10, 20, 110, 100)

        Assert.Equal(New Size(100, 80), f.picImage.Image.Size)
        Assert.Equal("Auflösung: 100 x 80", f.lblRes.Text)
        Dim shown As New Bitmap(f.picWebcam.Image, f.picWebcam.Width, f.picWebcam.Height)
        ' Pixel (50,40) of the part lies at (10+50, 20+40) = (60,60) of the picture as drawn at
        ' control size.
        Assert.Equal(shown.GetPixel(60, 60), CType(f.picImage.Image, Bitmap).GetPixel(50, 40))

        ' A drag to the left keeps the part chosen before.
        Drag(f.picWebcam, 200, 20, 150, 100)
        Assert.Equal(New Size(100, 80), f.picImage.Image.Size)
    End Sub

    <Fact>
    Public Sub CopyTakesWholePictureAtControlSize()
        Dim f As frmWebcam = Start()
        f.btnCopy.PerformClick()

        ' Copy takes the picture scaled to the control's size, not the camera's 640 x 480 frame.
        Assert.Equal(f.picWebcam.Size, f.picImage.Image.Size)
        Assert.Equal("Auflösung: " & f.picWebcam.Width & " x " & f.picWebcam.Height, f.lblRes.Text)
    End Sub

    <Fact>
    Public Sub ZoomScalesPartBySliderValue()
        Dim f As frmWebcam = Start()
        Drag(f.picWebcam, 10, 20, 110, 100)
        f.resizingTrackBar.Value = 3

        ' A slider value of 3 multiplies the 100 x 80 part to 300 x 240, and the label follows.
        Assert.Equal(New Size(300, 240), f.picImage.Image.Size)
        Assert.Equal("Auflösung: 300 x 240", f.lblRes.Text)
    End Sub

    <Fact>
    Public Sub WebcamEigenschaftenShowsCameraDialog()
        Dim f As frmWebcam = Start()
        ' The camera's properties dialog is captioned with the current camera's name; Modal closes
        ' it.
        Assert.Equal({"Form: CamA"}, Modal(Sub() f.WebcamEigenschaftenToolStripMenuItem.PerformClick()))
    End Sub

    <Fact>
    Public Sub InfoShowsAboutBoxWithTitleAndVersion()
        Dim f As frmWebcam = Start()
        Dim title As String = Nothing, version As String = Nothing
        Modal(Sub() f.InfoToolStripMenuItem.PerformClick(),
              Sub(dlg)
                  title = CType(dlg, frmAboutBox).lblTitle.Text
                  version = CType(dlg, frmAboutBox).lblVersion.Text
              End Sub)

        Assert.Equal(My.Application.Info.Title, title)
        Assert.Equal("Version " & My.Application.Info.Version.ToString, version)
    End Sub

    <Fact>
    Public Sub BeendenClosesProgram()
        Dim f As frmWebcam = Start()
        f.EndeToolStripMenuItem.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveConfigFileKeepsEmptyPathAndZeroSizes()
        Dim f As frmWebcam = Start()
        ' An empty path and a zero width or height must leave the stored values as they are, while
        ' 800 replaces only the width; the active camera stays CamA.
        f.SaveConfigFile("", 0, 0)
        f.SaveConfigFile("", 800, 0)

        Dim cfg As DataRow = Config().Tables("Config").Rows(0)
        Assert.Equal(f.TempPath, cfg("TempPath"))
        Assert.Equal("800", cfg("Width"))
        Assert.Equal("480", cfg("Height"))
        Assert.Equal({"CamA"}, ActiveCameras())
    End Sub

    <Fact>
    Public Sub SetWebcamSizesFrameAndKeepsCameraForUnknownIndex()
        Dim f As frmWebcam = Start()
        f.WebCam.SetWebcam(320, 240, 1)
        Assert.Equal(New Size(320, 240), f.WebCam.GetFrame().Size)

        ' Index 5 matches no connected camera, so CamB from the previous call stays current, while
        ' the new 160 x 120 size still applies.
        f.WebCam.SetWebcam(160, 120, 5)
        Assert.Equal("CamB", f.WebCam.Touchless1.CurrentCamera.ToString)
        Assert.Equal(New Size(160, 120), f.WebCam.GetFrame().Size)
    End Sub

End Class
