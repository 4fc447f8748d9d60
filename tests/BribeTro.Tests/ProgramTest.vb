Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts with two cameras, no config file and an existing temp folder, and closes
''' the program's windows at its end. The config lies beside the runner, in the tests' bin folder.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected ReadOnly ConfigFile As String = Path.Combine(Application.StartupPath, "WebcamConfig.xml")
    Protected ReadOnly TempFolder As String = Path.Combine(Path.GetDirectoryName(Application.StartupPath), "Temp")

    ' Closes a modal window that no Modal call expects, so that no test hangs on it; the test
    ' then fails.
    Private ReadOnly Stray As New Timer With {.Interval = 1000}
    Private StrayOpen As New HashSet(Of Form)
    Private ReadOnly Strays As New List(Of String)

    Protected Sub New()
        Environment.SetEnvironmentVariable("TOUCHLESS_CAMERAS", "CamA;CamB")
        File.Delete(ConfigFile)
        If Directory.Exists(TempFolder) Then Directory.Delete(TempFolder, True)
        Directory.CreateDirectory(TempFolder)
        AddHandler Stray.Tick, Sub()
                                   Dim open As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)().Where(Function(dlg) dlg.Modal AndAlso dlg.Visible))
                                   For Each dlg As Form In open.Intersect(StrayOpen).ToList()
                                       Strays.Add(Describe(dlg))
                                       dlg.Close()
                                   Next
                                   StrayOpen = open
                               End Sub
        Stray.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Stray.Dispose()
        My.MyProject.Forms.frmEinstellungen = Nothing
        My.MyProject.Forms.frmAboutBox = Nothing
        My.MyProject.Forms.frmWebcam = Nothing
        Assert.Empty(Strays)
    End Sub

    ''' <summary>Shows the main window's default instance, the form that My.Application starts.</summary>
    Protected Function Start() As frmWebcam
        My.MyProject.Forms.frmWebcam.Show()
        Application.DoEvents()
        Return My.MyProject.Forms.frmWebcam
    End Function

    ''' <summary>A config as the program writes it: both cameras listed, the one at active marked.</summary>
    Protected Sub WriteConfig(ByVal width As Integer, ByVal height As Integer, ByVal active As Integer)
        File.WriteAllText(ConfigFile, "<PN><Config><TempPath>" & TempFolder & "</TempPath><Width>" & width &
            "</Width><Height>" & height & "</Height></Config>" &
            "<Webcam><Index>0</Index><WebcamName>CamA</WebcamName><Aktiv>" & (active = 0) & "</Aktiv></Webcam>" &
            "<Webcam><Index>1</Index><WebcamName>CamB</WebcamName><Aktiv>" & (active = 1) & "</Aktiv></Webcam></PN>")
    End Sub

    Protected Function Config() As DataSet
        Dim ds As New DataSet
        ds.ReadXml(ConfigFile)
        Return ds
    End Function

    ''' <summary>The names of the cameras that the config marks Aktiv.</summary>
    Protected Function ActiveCameras() As String()
        Return Config().Tables("Webcam").Rows.Cast(Of DataRow)().Where(Function(r) CBool(r("Aktiv"))).Select(Function(r) CStr(r("WebcamName"))).ToArray()
    End Function

    ''' <summary>"type: text" of a window: a message box's message, else the caption.</summary>
    Private Function Describe(ByVal dlg As Form) As String
        Dim message As FieldInfo = dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return dlg.GetType().Name & ": " & If(message Is Nothing, dlg.Text, message.GetValue(dlg))
    End Function

    ''' <summary>
    ''' Runs open, which shows modal windows. Each one that shows is handed to inside (where given)
    ''' and then closed; a failure inside is thrown here. Returns what each window showed.
    ''' </summary>
    Protected Function Modal(ByVal open As Action, Optional ByVal inside As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each dlg As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If dlg.Modal AndAlso dlg.Visible AndAlso handled.Add(dlg) Then
                                       seen.Add(Describe(dlg))
                                       Try
                                           If inside IsNot Nothing Then inside(dlg)
                                       Catch ex As Exception
                                           If failure Is Nothing Then failure = ex
                                       End Try
                                       If dlg.Visible Then dlg.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            open()
        Finally
            t.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("inside a modal window", failure)
        Return seen
    End Function

    ''' <summary>Raises a mouse event on a control as a click or drag there would.</summary>
    Protected Sub Mouse(ByVal c As Control, ByVal handler As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Protected Sub Drag(ByVal c As Control, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Mouse(c, "OnMouseDown", x1, y1)
        Mouse(c, "OnMouseMove", x2, y2)
        Mouse(c, "OnMouseUp", x2, y2)
    End Sub

    Protected Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

End Class
