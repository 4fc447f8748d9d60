Imports System.IO

Public Class StartTests
    Inherits ProgramTest

    <Theory>
    <InlineData("CamA;CamB", "CamA")>
    <InlineData("Solo", "Solo")>
    Public Sub FirstStartWritesConfigAndStoresCameraInUse(ByVal cameras As String, ByVal inUse As String)
        Environment.SetEnvironmentVariable("TOUCHLESS_CAMERAS", cameras)
        Dim f As frmWebcam = Nothing
        ' Start runs inside Modal so that any startup message box is closed and recorded; an empty
        ' list means the first start shows none.
        Assert.Empty(Modal(Sub() f = Start()))

        Dim cfg As DataRow = Config().Tables("Config").Rows(0)
        ' The default temp folder is the Temp folder beside the runner's bin folder, the same path
        ' the base class recreates.
        Assert.Equal(Path.GetDirectoryName(Application.StartupPath) & "\Temp", cfg("TempPath"))
        Assert.Equal("640", cfg("Width"))
        Assert.Equal("480", cfg("Height"))
        Assert.Equal({inUse}, ActiveCameras())
        Assert.Equal(inUse, f.WebCam.Touchless1.CurrentCamera.ToString)
    End Sub

    <Fact>
    Public Sub LaterStartTakesActiveCameraAndStoredSize()
        WriteConfig(320, 240, 1)
        Dim f As frmWebcam = Nothing
        Assert.Empty(Modal(Sub() f = Start()))

        Assert.Equal("CamB", f.WebCam.Touchless1.CurrentCamera.ToString)
        ' The very first frame shown already has the stored 320 x 240 size, not the 640 x 480
        ' default.
        Assert.Equal(New Size(320, 240), f.picWebcam.Image.Size)
    End Sub

    <Fact>
    Public Sub SingleCameraIsStoredInItsOwnRow()
        Environment.SetEnvironmentVariable("TOUCHLESS_CAMERAS", "CamA")
        ' Rows are written out of index order, with CamB absent, to check that the active mark
        ' goes to the row named CamA rather than to the first row.
        File.WriteAllText(ConfigFile, "<PN><Config><TempPath>" & TempFolder & "</TempPath><Width>640</Width><Height>480</Height></Config>" &
            "<Webcam><Index>1</Index><WebcamName>CamB</WebcamName><Aktiv>false</Aktiv></Webcam>" &
            "<Webcam><Index>0</Index><WebcamName>CamA</WebcamName><Aktiv>false</Aktiv></Webcam></PN>")
        Start()

        Dim rows = Config().Tables("Webcam").Rows.Cast(Of DataRow)().Select(Function(r) r("Index") & " " & r("WebcamName") & " " & r("Aktiv"))
        ' Only the CamA row is rewritten, as "True"; the row for the missing CamB keeps its
        ' lowercase "false" and its place.
        Assert.Equal({"1 CamB false", "0 CamA True"}, rows)
    End Sub

    <Fact>
    Public Sub MissingTempFolderWarnsAndStartGoesOn()
        Directory.Delete(TempFolder)
        Dim f As frmWebcam = Nothing
        Dim seen = Modal(Sub() f = Start())

        Assert.Equal({"MessageBoxForm: Das voreingestellte Temp-Verzeichnis existiert auf diesem PC leider nicht." & vbCrLf & "Bitte korrigieren Sie den Pfad in den Einstellungen."}, seen)
        ' The warning does not stop startup: the main window still shows afterwards.
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Public Sub NoCameraShowsMessageAndEnds()
        ' A lone ";" splits into two empty names, which TouchlessMgr.Cameras skips, so no camera
        ' is found.
        Environment.SetEnvironmentVariable("TOUCHLESS_CAMERAS", ";")
        Dim f As frmWebcam = Nothing
        Dim seen = Modal(Sub() f = Start())

        Assert.Equal({"MessageBoxForm: Es wurde leider keine Webcam erkannt. Das Programm wird beendet"}, seen)
        Assert.False(f.Visible)
    End Sub

End Class
