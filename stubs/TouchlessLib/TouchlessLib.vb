' Stand-in for the Touchless webcam library (TouchlessLib.dll) and the camera device, which need
' Windows' DirectShow and a real camera. Only the members that clsWebcam calls are here.
' The cameras on hand are named by the environment variable TOUCHLESS_CAMERAS, separated by ";":
' unset gives one camera, set but empty gives none. A frame is drawn as vertical colour bars with
' the camera's name on them.
Imports System.Drawing
Imports System.Windows.Forms

Public Class TouchlessMgr

    Public Property CurrentCamera As Camera

    ''' <summary>The cameras connected now, read anew at each call.</summary>
    Public ReadOnly Property Cameras As List(Of Camera)
        Get
            Dim names As String = Environment.GetEnvironmentVariable("TOUCHLESS_CAMERAS")
            If names Is Nothing Then names = "Webcam"
            Dim list As New List(Of Camera)
            For Each name As String In names.Split(";"c)
                If name <> "" Then list.Add(New Camera(name))
            Next
            Return list
        End Get
    End Property

End Class

Public Class Camera

    Private Shared ReadOnly Bars As Color() = {Color.White, Color.Yellow, Color.Cyan, Color.Lime, Color.Magenta, Color.Red, Color.Blue, Color.Black}
    Private ReadOnly _Name As String

    Public Property CaptureWidth As Integer = 640
    Public Property CaptureHeight As Integer = 480

    Public Sub New(ByVal name As String)
        _Name = name
    End Sub

    ''' <summary>A new frame of CaptureWidth x CaptureHeight: eight vertical colour bars, from white
    ''' on the left to black on the right, with the camera's name in the top left corner.</summary>
    Public Function GetCurrentImage() As Bitmap
        Dim frame As New Bitmap(CaptureWidth, CaptureHeight)
        Using g As Graphics = Graphics.FromImage(frame)
            For i As Integer = 0 To Bars.Length - 1
                Dim left As Integer = CaptureWidth * i \ Bars.Length
                Using b As New SolidBrush(Bars(i))
                    g.FillRectangle(b, left, 0, CaptureWidth * (i + 1) \ Bars.Length - left, CaptureHeight)
                End Using
            Next
            g.DrawString(_Name, SystemFonts.DefaultFont, Brushes.Black, 2, 2)
        End Using
        Return frame
    End Function

    Public Sub ShowPropertiesDialog(ByVal handle As IntPtr)
        Using dlg As New Form
            dlg.Text = _Name
            dlg.Controls.Add(New Label With {.Text = CaptureWidth & " x " & CaptureHeight, .Dock = DockStyle.Fill})
            dlg.ShowDialog(Control.FromHandle(handle))
        End Using
    End Sub

    Public Overrides Function ToString() As String
        Return _Name
    End Function

End Class
