Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Drawing2D

Public Class frmWebcam

    Public WebCam As New clsWebcam
    Public TempPath As String = ""
    Public ds As New DataSet
    Dim tempCnt As Boolean
    'Prozedur fuer Live-Einzoomen und Ausschnitt auf Originalformat vergroessern	
    Dim bm_dest As Bitmap
    Dim bm_source As Bitmap
    Dim i As Int16 = 0
    'Um einen Bildausschnitt auszuwaehlen
    Dim cropX As Integer
    Dim cropY As Integer
    Dim cropWidth As Integer
    Dim cropHeight As Integer
    Dim oCropX As Integer
    Dim oCropY As Integer
    Dim cropBitmap As Bitmap
    'Um die Fokusbox vorzugeben
    Public cropPen As Pen
    Public cropPenSize As Integer = 1
    Public cropDashStyle As System.Drawing.Drawing2D.DashStyle = Drawing.Drawing2D.DashStyle.Solid
    Public cropPenColor As System.Drawing.Color = System.Drawing.Color.Yellow
    Dim tmppoint As Point

#Region " Live-Bild einzoomen "

    'Prozedur fuer Live-Einzoomen und Ausschnit auf Originalformat vergroessern	
    Private Sub resizingTrackBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles resizingTrackBar.ValueChanged
        'Zunaechst testen, ob Bild vorhanden, sonst abbrechen
        If picImage.Image Is Nothing Then
            Exit Sub
        End If
        Try
            Dim gr_dest As Graphics

            'Nur den sichtbaren Ausschnitt bilden (siehe auch Methode picWebcam_MouseUp)
            ' CenterImage shows an image larger than picImage only around its centre; the edges
            ' are cut off on screen, not in bm_dest.
            picImage.SizeMode = PictureBoxSizeMode.CenterImage

            ' A slider at 0 shows the part at its own size, as at 1.
            Dim sliderPos As Integer = Math.Max(1, resizingTrackBar.Value)

            bm_source = New Bitmap(cropBitmap)
            ' The zoomed picture shown before is released once the new one is shown.
            Dim prev_dest As Bitmap = bm_dest
            'Neue Bitmap bm_dest erschaffen. 
            bm_dest = New Bitmap(bm_source.Width * sliderPos, bm_source.Height * sliderPos)

            'Grafik-Variable fuer die neue Bitmap erschaffen.
            gr_dest = Graphics.FromImage(bm_dest)

            'Zielbitmap von neu erschaffener Grafik einzoomen und Quelle zuweisen.
            gr_dest.DrawImage(bm_source, 0, 0, bm_dest.Width + i, bm_dest.Height + i)
            gr_dest.Dispose()
            bm_source.Dispose()
            'Und die neue Bitmap dem Bildelement zuweisen
            picImage.Image = bm_dest
            If prev_dest IsNot Nothing Then prev_dest.Dispose()
            lblRes.Text = "Auflösung: " & bm_dest.Width & " x " & bm_dest.Height
            lblRes.Visible = True
            tempCnt = True
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " Bildausschnitt auswaehlen "

    Private Sub picWebcam_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picWebcam.MouseDown
        Try
            ' A click without a drag, or with another button, chooses no new part.
            cropWidth = 0
            cropHeight = 0
            ' start selecting rectangle
            If e.Button = Windows.Forms.MouseButtons.Left Then
                cropX = e.X
                cropY = e.Y

                'Gestrichelte Linie
                cropPen = New Pen(cropPenColor, cropPenSize)
                cropPen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot

                Cursor = Cursors.Cross

                ' Setting the value raises ValueChanged, so the zoom handler runs before the new
                ' selection exists; a new selection always starts unzoomed.
                resizingTrackBar.Value = 0


            End If
            'Look, Ma: No AutoRedraw!
            picWebcam.Refresh()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub picWebcam_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picWebcam.MouseMove
        'Zunaechst testen, ob Bild vorhanden, sonst abbrechen
        Try
            If picWebcam.Image Is Nothing Then
                Exit Sub
            End If

            If e.Button = Windows.Forms.MouseButtons.Left Then
                'Look, Ma: No AutoRedraw!
                picWebcam.Refresh()
                ' Dragging left or up gives negative values; MouseUp only continues for a width and
                ' a height of at least 1.
                cropWidth = e.X - cropX
                cropHeight = e.Y - cropY

                'Die gestrichelte Linie malen
                Using gr As Graphics = picWebcam.CreateGraphics()
                    gr.DrawRectangle(cropPen, cropX, cropY, cropWidth, cropHeight)
                End Using

            End If
        Catch ex As Exception
            ' Err is filled from the caught exception; 5 is the Visual Basic code for an invalid
            ' procedure call or argument. Both paths swallow the exception.
            If Err.Number = 5 Then
                'Passiert offensichtlich beim Minimieren des Steuerelementes
                Exit Sub
            End If

        End Try

    End Sub

    Private Sub picWebcam_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picWebcam.MouseUp
        Try
            'Malen wurde beendet
            Cursor = Cursors.Default

            Try
                ' A drag to the left or upward leaves the previous selection in picImage.
                If cropWidth < 1 Or cropHeight < 1 Then Exit Sub

                'Den sichtbaren Ausschnitt bilden
                picImage.SizeMode = PictureBoxSizeMode.CenterImage
                picImage.BorderStyle = BorderStyle.None

                'Alte Bitmap aus dem Source-Image
                Dim old_bmp As Bitmap
                Dim src = New Rectangle(cropX, cropY, cropWidth, cropHeight)

                ' picWebcam stretches the frame (StretchImage), so the frame is first scaled to
                ' the control's size. Only then do the mouse coordinates, which are control
                ' pixels, address the same pixels in old_bmp.
                old_bmp = New Bitmap(picWebcam.Image, picWebcam.Width, picWebcam.Height)
                ' The previous part is released once picImage shows the new one.
                Dim prevCrop As Bitmap = cropBitmap
                ' The crop has the selection's size in control pixels, not in camera pixels.
                cropBitmap = New Bitmap(cropWidth, cropHeight)

                'Grafik-Variable für die neue Bitmap erschaffen.
                Dim g = Graphics.FromImage(cropBitmap)
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                g.PixelOffsetMode = PixelOffsetMode.HighQuality
                g.CompositingQuality = CompositingQuality.HighQuality

                'Ausschnitt zeichnen.
                g.DrawImage(old_bmp, 0, 0, src, GraphicsUnit.Pixel)
                g.Dispose()
                old_bmp.Dispose()

                'Und die neue Bitmap dem Quellbildelement zuweisen
                picImage.Image = cropBitmap
                If prevCrop IsNot Nothing Then prevCrop.Dispose()
                lblRes.Text = "Auflösung: " & cropBitmap.Width & " x " & cropBitmap.Height
                lblRes.Visible = True
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try


    End Sub

#End Region

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

#Region " Config-Datei speichern "

    Private Sub CreateConfigFile()
        Try
            'Neues Dataset erzeugen
            Dim tmpDataSet As New DataSet

            'Config - Tabelle erstellen
            Dim CfgTable As DataTable
            'Spalten der Tabelle Config
            Dim cfgColumn1 As New DataColumn("TempPath")
            cfgColumn1.DataType = GetType(String)
            Dim cfgColumn2 As New DataColumn("Width")
            cfgColumn2.DataType = GetType(Integer)
            Dim cfgColumn3 As New DataColumn("Height")
            cfgColumn3.DataType = GetType(Integer)

            'Eine Konstruktion zum Erstellen der neuen Datentabelle verwenden.
            CfgTable = New DataTable("Config")
            'Spalten zur Tabelle hinzufuegen.
            CfgTable.Columns.Add(cfgColumn1)
            CfgTable.Columns.Add(cfgColumn2)
            CfgTable.Columns.Add(cfgColumn3)

            'Eigentliche Konfiguration
            Dim configRow As DataRow = CfgTable.NewRow()
            ' Defaults for a first start; SaveConfigFile replaces them only with a non-empty path
            ' or positive sizes.
            configRow("TempPath") = Me.getTempDirectory()
            configRow("Width") = 640
            configRow("Height") = 480
            'Add the row to the rows collection.
            CfgTable.Rows.Add(configRow)
            'Add the DataTable to the DataSet.
            tmpDataSet.Tables.Add(CfgTable)


            'Table Webcam erstellen
            Dim WebCamTable As DataTable
            'Spalten der Tabelle Webcam
            Dim CamColumn1 As New DataColumn("Index")
            CamColumn1.DataType = GetType(Integer)
            Dim CamColumn2 As New DataColumn("WebcamName")
            CamColumn2.DataType = GetType(String)
            Dim CamColumn3 As New DataColumn("Aktiv")
            CamColumn3.DataType = GetType(Boolean)

            'Eine Konstruktion zum Erstellen der neuen Datentabelle verwenden.
            WebCamTable = New DataTable("Webcam")
            'Spalten zur Tabelle hinzufuegen.
            WebCamTable.Columns.Add(CamColumn1)
            WebCamTable.Columns.Add(CamColumn2)
            WebCamTable.Columns.Add(CamColumn3)

            'Eigentliche Webcam
            Dim WebCamRow As DataRow = WebCamTable.NewRow()
            ' Index -1 marks that no webcam is known yet; SaveConfigFile only adds or updates rows
            ' for an Idx of 0 or more.
            WebCamRow("Index") = -1
            WebCamRow("WebcamName") = ""
            WebCamRow("Aktiv") = False
            'Add the row to the rows collection.
            WebCamTable.Rows.Add(WebCamRow)
            'Add the DataTable to the DataSet.
            tmpDataSet.Tables.Add(WebCamTable)


            ' The DataSet name becomes the root element of the XML file.
            tmpDataSet.DataSetName = "PN"

            'Speichern des XML-Files
            tmpDataSet.WriteXml(Application.StartupPath & "\WebcamConfig.xml")

        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try

    End Sub

    Private Function getTempDirectory() As String
        Try
            Dim di_assembly As DirectoryInfo = New DirectoryInfo(Application.StartupPath())
            Dim di_up As DirectoryInfo = New DirectoryInfo(di_assembly.Parent.FullName)
            ' The working folder sits beside the application folder. Example: started from
            ' C:\App\bin gives C:\App\Temp. Without a parent folder the exception yields "".
            Return di_up.ToString() & "\Temp"
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Public Sub SaveConfigFile(ByVal TempPath As String, Optional ByVal Width As Integer = 0, Optional ByVal Height As Integer = 0, Optional ByVal Idx As Integer = -1)
        Try
            Dim tmpDataSet As New DataSet
            tmpDataSet.ReadXml(Application.StartupPath & "\WebcamConfig.xml")
            'Einzige Zeile der Table Config
            Dim CfgRow As DataRow
            ' Relies on the single Config row that CreateConfigFile writes; an empty table throws
            ' and the Catch shows the message.
            CfgRow = tmpDataSet.Tables("Config").Rows(0)
            CfgRow.BeginEdit()
            ' An empty path and values of 0 or less keep what the file already holds.
            If Not TempPath = "" Then
                CfgRow("TempPath") = TempPath
            End If
            If Width > 0 Then
                CfgRow("Width") = Width
            End If
            If Height > 0 Then
                CfgRow("Height") = Height
            End If
            CfgRow.EndEdit()

            'Webcam in Config aufnehmen bzw. Active aktualisieren
            If Idx > -1 Then
                'Auf Updates sortierte View
                Dim CamView As New DataView(tmpDataSet.Tables("Webcam"))
                ' Find needs the sort on the key column; it returns -1 when no row has this Index.
                CamView.Sort = "Index"

                Dim lngPos As Integer
                lngPos = CamView.Find(Idx)

                Dim CamRow As DataRow
                If lngPos = -1 Then
                    'Neue Webcam wurde gefunden
                    CamRow = tmpDataSet.Tables("Webcam").NewRow()
                    CamRow("Index") = Idx
                    CamRow("WebcamName") = WebCam.Touchless1.CurrentCamera.ToString
                    CamRow("Aktiv") = True
                    tmpDataSet.Tables("Webcam").Rows.Add(CamRow)
                Else
                    CamRow = CamView(lngPos).Row
                    CamRow.BeginEdit()
                    ' Other rows keep their Aktiv value; nothing is reset to False here.
                    CamRow("Aktiv") = True
                    CamRow.EndEdit()
                End If
            End If

            'Zum Abschluss speichern
            tmpDataSet.WriteXml(Application.StartupPath & "\WebcamConfig.xml")

        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

#End Region

    Private Sub frmWebcam_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Config laden
            Dim tmpFi As New FileInfo(Application.StartupPath & "\WebcamConfig.xml")
            ' On first start the file is created with defaults, then read in both cases, so the
            ' steps below always find a Config table.
            If Not tmpFi.Exists Then
                CreateConfigFile()
                'Neue Config einlesen
                ds.ReadXml(Application.StartupPath & "\WebcamConfig.xml")
            Else
                'Config einlesen
                ds.ReadXml(Application.StartupPath & "\WebcamConfig.xml")
            End If

            ' Only the working folder is taken from the file; Width and Height are not read here.
            TempPath = ds.Tables("Config").Rows(0)("TempPath")
            ds.Dispose()

            WebCam = New clsWebcam() 'Has to be instantiated herein

            If Not WebCam.InitialiseWebcam(False) Then
                'No webcam
                MsgBox("Es wurde leider keine Webcam erkannt. Das Programm wird beendet", MsgBoxStyle.Information)
                Me.Close()
                Exit Sub
            End If

            Dim di_Temp As New DirectoryInfo(Me.TempPath)


            If Not di_Temp.Exists Then
                'Temporärverzeichnis exisitiert nicht, Warnung ausgeben
                MsgBox("Das voreingestellte Temp-Verzeichnis existiert auf diesem PC leider nicht." & vbCrLf & "Bitte korrigieren Sie den Pfad in den Einstellungen.", MsgBoxStyle.Exclamation)
            End If

            'Den Live-Stream zeigen
            picWebcam.Image = WebCam.GetFrame()
            tmrRecognition.Enabled = True

        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub


    Private Sub tmrRecognition_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRecognition.Tick
        Try
            ' With the 250 ms interval this is about four frames per second; each new Image also
            ' repaints picWebcam.
            picWebcam.Image = WebCam.GetFrame()
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Public Sub OpenSplash()
        frmProgress.Art = 1
        frmProgress.ShowDialog()
    End Sub

#Region " Auswahl in der Benutzeroberflaeche "

    'Von der Benutzeroberfläche aus
    Private Sub EndeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndeToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub WebcamEigenschaftenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebcamEigenschaftenToolStripMenuItem.Click
        Try
            Me.WebCam.ShowSettingsDialogue()
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Private Sub EinstellungenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinstellungenToolStripMenuItem.Click
        Try
            frmEinstellungen.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Private Sub picImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.Click
        Try
            If Me.picImage.Image IsNot Nothing Then
                Dim strFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
                ' The Windows file system ignores case, so this opens the Webcam.jpg written by
                ' btnCapture. It shows the last saved file, not what picImage currently holds.
                Process.Start(strFolder & "\rundll32.exe", strFolder & "\shimgvw.dll,ImageView_Fullscreen " & Me.TempPath & "\webcam.jpg")
            End If

        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        Try
            Call frmAboutBox.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Public Function SavePhoto(ByVal src As System.Drawing.Image, ByVal dest As String, _
    ByVal w As Integer) As Boolean
        Try
            ' The output always gets width w and picImage's image height, whatever the size of
            ' src. Example: a 400 x 320 bitmap with picImage holding 200 x 160 is saved as 200 x
            ' 160.
            Dim bmpNew = New System.Drawing.Bitmap(w, picImage.Image.Height)
            Dim drNew As New System.Drawing.Rectangle(0, 0, w, bmpNew.Height)
            Dim canvasNew As System.Drawing.Graphics
            canvasNew = System.Drawing.Graphics.FromImage(bmpNew)
            canvasNew.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            canvasNew.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            canvasNew.InterpolationMode = Drawing2D.InterpolationMode.High
            canvasNew.DrawImage(src, drNew, 0, 0, src.Width, src.Height, System.Drawing.GraphicsUnit.Pixel)
            Dim jpegICI As System.Drawing.Imaging.ImageCodecInfo = Nothing
            Dim allICIs() As System.Drawing.Imaging.ImageCodecInfo
            allICIs = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            For i As Integer = 0 To allICIs.Length - 1
                ' If no encoder reports "JPEG", jpegICI stays Nothing and the Save below throws;
                ' the Catch then shows the message and returns False.
                If allICIs(i).FormatDescription.Equals("JPEG") Then
                    jpegICI = allICIs(i)
                    Exit For
                End If
            Next
            ' The caller's image is disposed here once it has been drawn. Callers must pass an
            ' image they no longer display.
            src.Dispose()
            'Wir setzen unsere eigenen Qualitätsberechnungen fest
            Dim ScaleEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
            'Der Qualitätsgrad kann  von 0 bis 100 erfolgen.
            Dim ScaleEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)
            ' Quality runs from 0 to 100; 60 trades detail for a smaller file.
            Dim ScaleEncoderParameter As New System.Drawing.Imaging.EncoderParameter(ScaleEncoder, 60L) '60% Qualität, optimiert Dateigrösse
            ScaleEncoderParameters.Param(0) = ScaleEncoderParameter
            'Das neue Bild mit den gesetzten Parametern in die Datei speichern
            Using fs As New FileStream(dest, FileMode.Create)
                bmpNew.Save(fs, jpegICI, ScaleEncoderParameters)
            End Using

            bmpNew.Dispose()
            Return True
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message & ex.StackTrace & ex.Source.ToString)
            Return False
        End Try

    End Function


    Public Sub SavePicture(ByVal img As Bitmap, ByVal dest As String, ByVal jpegICI As System.Drawing.Imaging.ImageCodecInfo, ByVal myEncoderParameters As System.Drawing.Imaging.EncoderParameters)
        Dim ImgCopy As New Bitmap(img)
        'Bitmap speichern
        ImgCopy.Save(dest, jpegICI, myEncoderParameters)
    End Sub

#End Region

#Region " Webcam - Foto erstellen und speichern "

    Private Sub btnCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapture.Click

        If Me.picImage.Image Is Nothing Then
            Exit Sub
        End If

        Dim di_Temp As New DirectoryInfo(Me.TempPath)

        If Not di_Temp.Exists Then
            'Temporärverzeichnis exisitiert nicht, Warnung ausgeben
            MsgBox("Sie können dieses Bild nicht erstellen. Prüfen Sie bitte in den Einstellungen ob ihr Temp-Verzeichnis auf diesem PC verfügbar ist", MsgBoxStyle.Exclamation)
        Else

            Try


                ' picImage.Image already holds the zoomed picture here, so it is scaled by the
                ' slider once more before SavePhoto shrinks it back. Example: selection 100 x 80,
                ' slider 2: picImage 200 x 160, bm_dest 400 x 320, file 200 x 160.
                If resizingTrackBar.Value > 0 Then

                    Dim gr_dest As Graphics
                    Dim sliderPos As Integer = resizingTrackBar.Value

                    bm_source = New Bitmap(picImage.Image)
                    'Neue Bitmap bm_dest erschaffen.
                    Try
                        ' A very large factor can make the allocation fail; the fallback keeps the
                        ' source size, so no zoom is applied.
                        bm_dest = New Bitmap(bm_source.Width * sliderPos, bm_source.Height * sliderPos)
                    Catch ex As Exception
                        Debug.Print(ex.Message)
                        bm_dest = New Bitmap(bm_source.Width, bm_source.Height)
                    End Try

                    'Grafik-Variable fuer die neue Bitmap erschaffen.
                    gr_dest = Graphics.FromImage(bm_dest)

                    'Zielbitmap von neu erschaffener Grafik einzoomen und Quelle zuweisen.
                    gr_dest.DrawImage(bm_source, 0, 0, bm_dest.Width + i, bm_dest.Height + i)

                    'Shutter-Sound abspielen
                    My.Computer.Audio.Play(My.Resources.camera1, AudioPlayMode.Background)

                    'Kopieren der Webcam
                    ' bm_dest is disposed inside SavePhoto and must not be drawn again afterwards.
                    Me.SavePhoto(bm_dest, Me.TempPath & "\Webcam.jpg", Me.picImage.Image.Width)
                    'Bildausschnitt um ein deutlicheres Bild zu kreieren
                    DrawRectangle()

                Else
                    'Minimal-Zoom, daher keine Auflösung ändern
                    My.Computer.Audio.Play(My.Resources.camera1, AudioPlayMode.Background)

                    ' Cloned because SavePhoto disposes the image it receives; passing
                    ' picImage.Image itself would dispose the displayed picture.
                    Me.SavePhoto(Me.picImage.Image.Clone, Me.TempPath & "\Webcam.jpg", Me.picImage.Image.Width)
                    'Bildausschnitt um ein deutlicheres Bild zu kreieren
                    DrawRectangle()

                End If

                ' The form closes after the save attempt, whatever SavePhoto returned.
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
            End Try
        End If

    End Sub

#End Region

#Region " Ausschnitt auf Originalaufloesung setzen "

    ' Prozedur zum reinzoomen des Bildausschnitts
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            ' Resetting raises ValueChanged, which still works on the previous cropBitmap before
            ' it is replaced below.
            resizingTrackBar.Value = 0
            'Den sichtbaren Ausschnitt bilden
            picImage.SizeMode = PictureBoxSizeMode.CenterImage
            picImage.BorderStyle = BorderStyle.None

            'Alte Bitmap aus dem Live-Image			
            Dim old_bmp As Bitmap
            ' DisplayRectangle is the whole client area, so the full live frame is copied at the
            ' control's size (340 x 225 in the designer), regardless of the camera resolution.
            Dim src = picWebcam.DisplayRectangle
            old_bmp = New Bitmap(picWebcam.Image, picWebcam.Width, picWebcam.Height)
            ' The previous part is released once picImage shows the new one.
            Dim prevCrop As Bitmap = cropBitmap
            cropBitmap = New Bitmap(picWebcam.DisplayRectangle.Width, picWebcam.DisplayRectangle.Height)

            'Grafik-Variable für die neue Bitmap erschaffen.
            Dim g = Graphics.FromImage(cropBitmap)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            g.CompositingQuality = CompositingQuality.HighQuality

            'Ausschnitt zeichnen.
            g.DrawImage(old_bmp, 0, 0, src, GraphicsUnit.Pixel)
            g.Dispose()
            old_bmp.Dispose()

            'Und die neue Bitmap dem Quellbildelement zuweisen
            picImage.Image = cropBitmap
            If prevCrop IsNot Nothing Then prevCrop.Dispose()
            lblRes.Text = "Auflösung: " & cropBitmap.Width & " x " & cropBitmap.Height
            lblRes.Visible = True

        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

#End Region

    Public Sub DrawRectangle()

        Try
            Dim p As Pen = New Pen(System.Drawing.Color.Red, 5)

            Dim rec = picImage.DisplayRectangle

            ' Drawn on the control surface only, so the red frame is not part of the saved JPEG
            ' and disappears at the next repaint.
            Using gr As Graphics = Me.picImage.CreateGraphics()
                gr.DrawRectangle(p, rec)
            End Using
            p.Dispose()


        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

End Class
