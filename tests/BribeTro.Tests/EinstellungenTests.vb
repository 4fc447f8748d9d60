Imports System.IO
Imports System.Reflection

Public Class EinstellungenTests
    Inherits ProgramTest

    ''' <summary>Opens Extras > Einstellungen and runs inside while it shows.</summary>
    Private Sub Einstellungen(ByVal f As frmWebcam, ByVal inside As Action(Of frmEinstellungen))
        ' Modal hands the settings dialog to inside and rethrows any assertion that fails there
        ' once the dialog is closed, so the test still fails.
        Modal(Sub() f.EinstellungenToolStripMenuItem.PerformClick(), Sub(dlg) inside(CType(dlg, frmEinstellungen)))
    End Sub

    ''' <summary>A click on the Aktiv box of a row, as the grid handles it.</summary>
    Private Sub TickAktiv(ByVal dlg As frmEinstellungen, ByVal row As Integer)
        Dim grid As DataGridView = dlg.DataGridView1
        grid.CurrentCell = grid.Rows(row).Cells("cAktiv")
        ' OnCellContentClick is protected, so reflection raises it directly; CurrentCell is set
        ' first so the grid sees the same cell that a real click would select.
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns("cAktiv").Index, row)})
    End Sub

    Private Function Ticks(ByVal dlg As frmEinstellungen) As Object()
        ' The Aktiv values in row order; the tests compare them with Boolean arrays, so the cells
        ' must hold Booleans rather than text.
        Return dlg.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("cAktiv").Value).ToArray()
    End Function

    <Fact>
    Public Sub FolderChosenIsSavedAtOnce()
        Dim f As frmWebcam = Start()
        Dim folder As String = Path.Combine(TempFolder, "Chosen")
        Einstellungen(f, Sub(dlg)
                             dlg.fbd.SelectedPath = folder
                             ' The folder browser is modal too; setting its DialogResult to OK
                             ' ends it, and the SelectedPath set beforehand counts as the choice.
                             Modal(Sub() dlg.btnFolder.PerformClick(), Sub(browser) browser.DialogResult = DialogResult.OK)
                         End Sub)

        Assert.Equal(folder, f.TempPath)
        ' Reads the file on disk, not just TempPath in memory, which shows that choosing a folder
        ' saves it without Übernehmen.
        Assert.Equal(folder, Config().Tables("Config").Rows(0)("TempPath"))
    End Sub

    <Fact>
    Public Sub UebernehmenSetsCaptureSizeAndSavesSizeAndCamera()
        Dim f As frmWebcam = Start()
        Einstellungen(f, Sub(dlg)
                             dlg.cbRes.SelectedIndex = 1
                             dlg.btnApply.PerformClick()
                         End Sub)

        ' Index 1 of the resolution list is expected to be 320 x 240, and applying it resizes the
        ' frames at once.
        Assert.Equal(New Size(320, 240), f.WebCam.GetFrame().Size)
        Dim cfg As DataRow = Config().Tables("Config").Rows(0)
        Assert.Equal({"320", "240"}, {cfg("Width"), cfg("Height")})
        ' With no config at start, CamA, the first camera, is the one stored as active.
        Assert.Equal({"CamA"}, ActiveCameras())
    End Sub

    <Fact>
    Public Sub TickingAktivSwitchesCameraAgainAndAgain()
        ' CamA at index 0 is active, so the form starts on CamA and the grid lists CamA, then
        ' CamB.
        WriteConfig(640, 480, 0)
        Dim f As frmWebcam = Start()
        Einstellungen(f, Sub(dlg)
                             TickAktiv(dlg, 1)
                             Assert.Equal("CamB", f.WebCam.Touchless1.CurrentCamera.ToString)
                             TickAktiv(dlg, 0)
                             ' Each tick clears the tick on the other row, so exactly one camera
                             ' stays marked.
                             Assert.Equal({True, False}, Ticks(dlg))
                         End Sub)

        Assert.Equal("CamA", f.WebCam.Touchless1.CurrentCamera.ToString)
        Assert.Equal({"CamA"}, ActiveCameras())
    End Sub

    <Fact>
    Public Sub TickAndAkktualisierenKeepSavedSizeAndFolder()
        WriteConfig(640, 480, 0)
        Dim f As frmWebcam = Start()
        Dim folder As String = Path.Combine(TempFolder, "Chosen")
        Einstellungen(f, Sub(dlg)
                             dlg.cbRes.SelectedIndex = 1
                             dlg.btnApply.PerformClick()
                             dlg.fbd.SelectedPath = folder
                             Modal(Sub() dlg.btnFolder.PerformClick(), Sub(browser) browser.DialogResult = DialogResult.OK)
                             TickAktiv(dlg, 1)
                             ' Refresh comes last so that the test checks it rebuilds the camera
                             ' list without losing the applied 320 x 240, the chosen folder or the
                             ' ticked CamB.
                             dlg.btnRefresh.PerformClick()
                         End Sub)

        Dim cfg As DataRow = Config().Tables("Config").Rows(0)
        Assert.Equal({"320", "240", folder}, {cfg("Width"), cfg("Height"), cfg("TempPath")})
        Assert.Equal({"CamB"}, ActiveCameras())
    End Sub

    <Fact>
    Public Sub AkktualisierenListsConnectedCamerasWithActiveTicked()
        WriteConfig(640, 480, 1)
        Dim f As frmWebcam = Start()
        ' Set after start, so only the refresh sees the third camera; CamB stays ticked because
        ' the config marks index 1 active.
        Environment.SetEnvironmentVariable("TOUCHLESS_CAMERAS", "CamA;CamB;CamC")
        Einstellungen(f, Sub(dlg)
                             dlg.btnRefresh.PerformClick()
                             Assert.Equal({False, True, False}, Ticks(dlg))
                         End Sub)

        ' Refresh stores every connected camera in the config, one row each, here three.
        Assert.Equal(3, Config().Tables("Webcam").Rows.Count)
        Assert.Equal({"CamB"}, ActiveCameras())
    End Sub

    <Fact>
    Public Sub UebernehmenKeepsSecondCameraInUse()
        WriteConfig(640, 480, 1)
        Dim f As frmWebcam = Start()
        Einstellungen(f, Sub(dlg)
                             dlg.cbRes.SelectedIndex = 0
                             ' Index 0 only changes the size; applying it must not switch back to
                             ' the first camera.
                             dlg.btnApply.PerformClick()
                         End Sub)

        Assert.Equal("CamB", f.WebCam.Touchless1.CurrentCamera.ToString)
        Assert.Equal({"CamB"}, ActiveCameras())
    End Sub

    <Fact>
    Public Sub ListShowsIndexNameAndTickedAktiv()
        WriteConfig(640, 480, 1)
        Dim f As frmWebcam = Start()
        Dim headers As String() = Nothing, ticked As Object() = Nothing
        Einstellungen(f, Sub(dlg)
                             ' Only visible columns count, so any hidden columns in the grid do
                             ' not disturb the header check.
                             headers = dlg.DataGridView1.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToArray()
                             ticked = Ticks(dlg)
                         End Sub)

        Assert.Equal({"Index", "Name", "Aktiv"}, headers)
        Assert.Equal({False, True}, ticked)
    End Sub

End Class
