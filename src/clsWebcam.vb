' Selects a webcam through TouchlessMgr, stores the choice in WebcamConfig.xml next to the
' executable and hands out frames from the current camera. InitialiseWebcam calls SetupWebcam only
' while Running is False. SetupWebcam reads or writes the active camera index in the XML file,
' then passes Width and Height from the Config table to SetWebcam. SetWebcam makes that camera
' current and copies the index and name into frmEinstellungen. GetFrame and ShowSettingsDialogue
' then act on Touchless1.CurrentCamera.
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Xml

Public Class clsWebcam
    Inherits System.Windows.Forms.UserControl

#Region "Initialising"
    ''' <summary>
    ''' Shared camera manager: every method below reads its Cameras list or CurrentCamera, so a
    ''' camera must be selected before GetFrame or ShowSettingsDialogue is called.
    ''' </summary>
    Public Touchless1 As New TouchlessLib.TouchlessMgr

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Short, ByVal lParam As String) As Integer
    ''' <summary>
    ''' Same user32 entry point, but with the BITMAPINFO passed by reference so the capture driver
    ''' can read the format header.
    ''' </summary>
    Public Declare Function SendMessageAsBitMap Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As BITMAPINFO) As Integer
    Private Declare Function capCreateCaptureWindowA Lib "avicap32.dll" (ByVal lpszWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As Integer, ByVal nID As Integer) As Integer

    ' ### CONST VALUES
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_VISIBLE As Integer = &H10000000
    Private Const WM_USER As Short = &H400S
    ''' <summary>
    ''' Capture messages are offsets from WM_USER, e.g. driver connect is &amp;H400 + 10 =
    ''' &amp;H40A.
    ''' </summary>
    Private Const WM_CAP_DRIVER_CONNECT As Integer = WM_USER + 10
    Private Const WM_CAP_DRIVER_DISCONNECT As Integer = WM_USER + 11
    Private Const WM_CAP_SET_VIDEOFORMAT As Integer = WM_USER + 45
    Private Const WM_CAP_SET_PREVIEW As Integer = WM_USER + 50
    Private Const WM_CAP_SET_PREVIEWRATE As Integer = WM_USER + 52
    Private Const WM_CAP_GET_FRAME As Long = WM_USER + 60
    Private Const WM_CAP_COPY As Long = WM_USER + 30
    Private Const WM_CAP_DLG_VIDEOFORMAT As Integer = WM_USER + 41
    Private Const WM_CAP_DLG_VIDEOSOURCE As Integer = WM_USER + 42

    Public Structure BITMAPINFO
        Dim Header As BITMAPINFOHEADER
        ''' <summary>
        ''' Colors is marshalled as an inline array of exactly one Integer placed after the header.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Dim Colors() As Integer
    End Structure

    ''' <summary>
    ''' Nine Integers (36 bytes) plus two Shorts (4 bytes) give the 40 bytes the comment states.
    ''' </summary>
    Public Structure BITMAPINFOHEADER ' 40 Bytes
        '** We Have To Define UINT Size For all Unsigned Integer
        Dim biSize As Integer '1
        '** As LONG Size For Signed Integer
        Dim biWidth As Integer '2
        Dim biHeight As Integer
        Dim biPlanes As Short
        Dim biBitCount As Short
        'Compression     
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure

    Private Device As String
    Private hHwnd As Integer
    ''' <summary>
    ''' Gates both InitialiseWebcam (skip setup when True) and CloseWebcam (disconnect only when
    ''' True).
    ''' </summary>
    Private Running As Boolean
    Private FrameRate As Integer = 30
    Private Format As BITMAPINFO

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' True means success; error1 receives the inverse, so a caller can read either. When already
    ''' running, setup is skipped and error1 stays False.
    ''' </summary>
    Public Function InitialiseWebcam(Optional ByRef error1 As Boolean = Nothing) As Boolean
        error1 = False

        If Running = True Then
            Return True
        Else
            error1 = SetupWebcam()
            Return Not error1
        End If
    End Function

#End Region

#Region "Config"

    ''' <summary>
    ''' Reads the whole file, drops rows with an empty WebcamName, then adds or updates the row for
    ''' Index and writes the file back. An omitted Aktiv arrives as False.
    ''' </summary>
    Private Sub WriteConfig_Webcam(ByVal Index As Integer, ByVal Name As String, Optional ByVal Aktiv As Boolean = Nothing)
        Dim dataset As New DataSet()
        dataset.ReadXml(Application.StartupPath & "\WebcamConfig.xml")
        Dim DS_Row As DataRow
        ' Iterating from the last row down keeps the remaining indices valid while rows are
        ' deleted.
        For i As Integer = dataset.Tables("Webcam").Rows.Count - 1 To 0 Step -1
            If dataset.Tables("Webcam").Rows.Item(i).Item("WebcamName") = "" Then
                dataset.Tables("Webcam").Rows.Item(i).Delete()
            End If
        Next

        Dim view As DataView = New DataView(dataset.Tables("Webcam"))
        ' DataView.Find needs the view sorted on the searched column and returns -1 when no row
        ' matches.
        view.Sort = "Index"
        Dim rowIndex As Integer = view.Find(Index)

        If rowIndex = -1 Then
            'Webcam does not exist
            DS_Row = dataset.Tables("Webcam").NewRow
            DS_Row.Item("Index") = Index
            DS_Row.Item("WebcamName") = Name
            DS_Row.Item("Aktiv") = Aktiv
            dataset.Tables("Webcam").Rows.Add(DS_Row)
        Else
            'Webcam already exist
            DS_Row = view(rowIndex).Row
            DS_Row.BeginEdit()
            DS_Row.Item("Index") = Index
            DS_Row.Item("WebcamName") = Name
            DS_Row.Item("Aktiv") = Aktiv
            DS_Row.EndEdit()
        End If

        dataset.WriteXml(Application.StartupPath & "\WebcamConfig.xml")
        dataset.Dispose()
        dataset = Nothing
    End Sub

    ''' <summary>
    ''' For "Config" returns Column from the first row. For "Webcam" returns the Index of a row
    ''' whose Aktiv is True, or "" when none is. Any other table yields "".
    ''' </summary>
    Private Function GetConfig_Value(ByVal Table As String, ByVal Column As String, Optional ByVal Value As Object = Nothing) As String
        Dim dataset As New DataSet()
        dataset.ReadXml(Application.StartupPath & "\WebcamConfig.xml")

        Select Case Table
            Case "Config"
                Return dataset.Tables(Table).Rows(0).Item(Column).ToString

            Case "Webcam"
                Dim view As DataView = New DataView(dataset.Tables(Table))
                view.Sort = "Aktiv"
                Dim rowIndex As Integer = view.Find("True")
                If rowIndex > -1 Then
                    Return view(rowIndex).Item("Index").ToString
                Else
                    Return ""
                End If
            Case Else
                Return ""
        End Select
    End Function
#End Region

#Region "Editing Webcams"

    ''' <summary>
    ''' Returns True on failure. With no cameras Running is set False and True is returned.
    ''' Otherwise execution reaches the end and the function yields the Boolean default False.
    ''' </summary>
    Private Function SetupWebcam() As Boolean

        ' Open webcam
        '------------

        ' check for webcam
        Dim i As Integer = Nothing
        If Touchless1.Cameras.Count = 0 Then
            Running = False
            Return True
        Else
            If Touchless1.Cameras.Count = 1 Then
                ' Integer Nothing is 0, so the single camera is stored and selected as index 0.
                WriteConfig_Webcam(Nothing, Touchless1.Cameras.First.ToString, True)
                ' Width and Height come back as strings and are converted implicitly to Integer; a
                ' non-numeric config value raises a conversion error.
                SetWebcam(GetConfig_Value("Config", "Width", Nothing), GetConfig_Value("Config", "Height", Nothing), Nothing)
                frmEinstellungen.aktuellerIndex = 0
            Else
                ' t holds the Index of the stored active camera. When none is marked active,
                ' camera 0 is written as active and used.
                Dim t As String = GetConfig_Value("Webcam", "", Nothing)
                If t = "" Then
                    i = 0
                    WriteConfig_Webcam(0, Touchless1.Cameras.Item(i).ToString, True)
                Else
                    i = t
                End If

                ' Example: Width "640", Height "480", stored Index "1" gives SetWebcam(640, 480,
                ' 1), which selects Cameras(1).
                SetWebcam(GetConfig_Value("Config", "Width", Nothing), GetConfig_Value("Config", "Height", Nothing), i)
            End If

            If False Then
                If SendMessage(hHwnd, WM_CAP_DRIVER_CONNECT, Device, 0) = 1 Then

                    ' set the preview rate (ms)
                    SendMessage(hHwnd, WM_CAP_SET_PREVIEWRATE, FrameRate, 0)
                    ' start previewing the image
                    SendMessage(hHwnd, WM_CAP_SET_PREVIEW, 1, 0)

                    Format.Header.biSize = Len(Format.Header)
                    Format.Header.biWidth = Touchless1.CurrentCamera.CaptureWidth
                    Format.Header.biHeight = Touchless1.CurrentCamera.CaptureHeight
                    Format.Header.biPlanes = 1
                    Format.Header.biBitCount = 24
                    SendMessageAsBitMap(hHwnd, WM_CAP_SET_VIDEOFORMAT, Len(Format), Format)

                    Running = True
                    Return False
                Else
                    'handle the error
                    Running = False
                    Return True
                End If
            End If
        End If
    End Function

    Public Function GetFrame() As Bitmap
        ' Callers get a blank 640×480 bitmap instead of Nothing when the camera has no image yet.
        Dim frame As Bitmap = Touchless1.CurrentCamera.GetCurrentImage
        If IsNothing(frame) = True Then
            frame = New Bitmap(640, 480)
        End If
        Return frame
    End Function

    Public Function CloseWebcam() As Boolean
        'Stops image capture and closes webcam
        'break the connection to the driver
        If Running Then
            ' True only when the driver acknowledges the disconnect with a nonzero result. If not
            ' running, the function returns its default False.
            CloseWebcam = (SendMessage(hHwnd, WM_CAP_DRIVER_DISCONNECT, 0, 0) <> 0)
            Running = False
        End If
    End Function

    Public Sub ShowFormatDialogue()

    End Sub

    Public Sub ShowSettingsDialogue()

        ' The control's own Handle is passed as the owner window of the camera's dialog.
        Touchless1.CurrentCamera.ShowPropertiesDialog(Handle)

    End Sub

    Public Sub SetWebcam(ByVal Width As Integer, ByVal Height As Integer, ByVal CamIndex As Integer)
        Try
            ' Only the camera whose position equals CamIndex becomes current. An out-of-range
            ' index leaves the previous CurrentCamera in place, and the sizes are then applied to
            ' it.
            For i = 0 To Touchless1.Cameras.Count - 1
                If i = CamIndex Then
                    Touchless1.CurrentCamera = Touchless1.Cameras.Item(i)
                    frmEinstellungen.aktuellerIndex = i
                    frmEinstellungen.WebcamName = Touchless1.CurrentCamera.ToString
                End If
            Next

            Touchless1.CurrentCamera.CaptureWidth = Width
            Touchless1.CurrentCamera.CaptureHeight = Height

            ' Rebuilds the header for a 24-bit, single-plane image at the capture size and sends
            ' it to the capture window.
            Format.Header.biSize = Len(Format.Header)
            Format.Header.biWidth = Touchless1.CurrentCamera.CaptureWidth
            Format.Header.biHeight = Touchless1.CurrentCamera.CaptureHeight
            Format.Header.biPlanes = 1
            Format.Header.biBitCount = 24
            SendMessageAsBitMap(hHwnd, WM_CAP_SET_VIDEOFORMAT, Len(Format), Format)
        Catch ex As Exception
            ' Any failure, such as no current camera, is shown to the user in German instead of
            ' being passed to the caller.
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try

    End Sub
#End Region

End Class
