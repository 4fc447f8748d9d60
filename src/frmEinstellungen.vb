''' <summary>
''' Settings dialog that loads WebcamConfig.xml from the startup folder into a DataSet and shows its
''' Webcam rows in a grid. It hands the chosen size and camera index to frmWebcam.WebCam.SetWebcam
''' and frmWebcam.SaveConfigFile. Load must run first, because it fills ds, retypes Aktiv and builds
''' the named columns that the click handler and ReloadDS depend on. Ticking a row's Aktiv box makes
''' that camera the only active one, then ReloadDS rebuilds the rows from the detected cameras and
''' writes the file back.
''' </summary>
Public Class frmEinstellungen

    ''' <summary>
    ''' Size passed to SetWebcam: read from the Config row at load, then replaced whenever a
    ''' resolution is picked in cbRes.
    ''' </summary>
    Private _Width As Integer
    Private _Height As Integer
    ''' <summary>
    ''' Camera index passed to SetWebcam: copied from aktuellerIndex at load and replaced when a
    ''' row's Aktiv box is clicked.
    ''' </summary>
    Private _WebcamIndex As Integer


    Dim ds As New DataSet
    ''' <summary>
    ''' ReloadDS marks a row active only when its name equals this value and its index equals
    ''' _WebcamIndex.
    ''' </summary>
    Public WebcamName As String
    ''' <summary>
    ''' Must be set before the form loads, since Load copies it into _WebcamIndex.
    ''' </summary>
    Public aktuellerIndex As Integer

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            ' SetWebcam runs first, so if it throws, the catch skips SaveConfigFile and nothing is
            ' saved.
            frmWebcam.WebCam.SetWebcam(_Width, _Height, _WebcamIndex)
            frmWebcam.SaveConfigFile(txtFolder.Text, _Width, _Height, _WebcamIndex)
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Private Sub frmEinstellungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ds = New DataSet
            ds.ReadXml(Application.StartupPath & "\WebcamConfig.xml")
            ' Only the first Config row is used. A missing table or row throws into the catch and
            ' leaves the grid unbound.
            Dim dr As DataRow = ds.Tables("Config").Rows(0)
            _Width = dr.Item("Width")
            _Height = dr.Item("Height")

            ' A path already held by frmWebcam wins over the TempPath stored in the file.
            If frmWebcam.TempPath = "" Then
                txtFolder.Text = dr.Item("TempPath")
            Else
                txtFolder.Text = frmWebcam.TempPath
            End If
            ' ReadXml gives Aktiv as text; the Aktiv check box shows only a Boolean.
            Dim dtWebcam As DataTable = ds.Tables("Webcam").Clone()
            dtWebcam.Columns("Aktiv").DataType = GetType(Boolean)
            For Each drCam As DataRow In ds.Tables("Webcam").Rows
                dtWebcam.ImportRow(drCam)
            Next
            ' The Boolean copy replaces the original under the same name, so every later lookup of
            ' "Webcam" reaches the retyped table.
            ds.Tables.Remove("Webcam")
            ds.Tables.Add(dtWebcam)
            _WebcamIndex = aktuellerIndex
            ' Only the columns built in InitDgv appear, not one per table column.
            DataGridView1.AutoGenerateColumns = False
            DataGridView1.DataSource = ds.Tables("Webcam").DefaultView
            ds.Tables("Webcam").DefaultView.Sort = "Index"
            InitDgv()
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try

    End Sub

    Private Sub InitDgv()
        Try
            ' Clearing first keeps repeated calls from adding the columns twice.
            DataGridView1.Columns.Clear()

            Dim dgvtxtIndex As New DataGridViewTextBoxColumn
            dgvtxtIndex.DataPropertyName = "Index"
            dgvtxtIndex.HeaderText = "Index"
            ' The names txtIndex and cAktiv are looked up by CellContentClick.
            dgvtxtIndex.Name = "txtIndex"
            dgvtxtIndex.ReadOnly = True
            DataGridView1.Columns.Add(dgvtxtIndex)
            DataGridView1.Columns("txtIndex").Visible = True

            Dim dgvtxtName As New DataGridViewTextBoxColumn
            dgvtxtName.DataPropertyName = "WebcamName"
            dgvtxtName.HeaderText = "Name"
            dgvtxtName.Name = "txtName"
            dgvtxtName.ReadOnly = True
            dgvtxtName.Width = 220
            DataGridView1.Columns.Add(dgvtxtName)

            Dim dgvcAktiv As New DataGridViewCheckBoxColumn
            dgvcAktiv.DataPropertyName = "Aktiv"
            dgvcAktiv.HeaderText = "Aktiv"
            dgvcAktiv.Name = "cAktiv"
            dgvcAktiv.ReadOnly = False
            dgvcAktiv.Width = 50

            DataGridView1.Columns.Add(dgvcAktiv)

            Dim dgvcbtn As New DataGridViewButtonColumn
            dgvcbtn.HeaderText = "Aktivieren ?"
            dgvcbtn.Name = "btnAktivieren"

            DataGridView1.Columns.Add(dgvcbtn)
            DataGridView1.Columns("btnAktivieren").Visible = False

        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub
    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder.Click
        Try
            ' Storing the path in frmWebcam.TempPath makes a reopened dialog show it instead of
            ' the file value.
            If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtFolder.Text = fbd.SelectedPath
                frmWebcam.TempPath = txtFolder.Text
                frmWebcam.SaveConfigFile(txtFolder.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Private Sub cbRes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRes.SelectedIndexChanged

        ' Each list position maps to a fixed size, for example 3 gives 640 by 360. Any other index
        ' keeps the previous size.
        Select Case cbRes.SelectedIndex
            Case 0
                _Width = 160
                _Height = 120
            Case 1
                _Width = 320
                _Height = 240
            Case 2
                _Width = 424
                _Height = 240
            Case 3
                _Width = 640
                _Height = 360
            Case 4
                _Width = 800
                _Height = 448
            Case 5
                _Width = 960
                _Height = 544
            Case 6
                _Width = 1280
                _Height = 720
        End Select
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim dgv As DataGridView = sender

        ' Column index -1 is the row header.
        If e.ColumnIndex > -1 Then
            If dgv.Columns(e.ColumnIndex).Name = "cAktiv" Then
                For Each dr In ds.Tables("Webcam").Rows
                    ' Example: with rows 0, 1 and 2, clicking row 2 sets rows 0 and 1 inactive,
                    ' row 2 active and _WebcamIndex to 2.
                    If dr("Index") <> dgv.CurrentRow.Cells("txtIndex").Value Then
                        dr("Aktiv") = False
                    Else
                        dr("Aktiv") = True
                        _WebcamIndex = CInt(dgv.CurrentRow.Cells("txtIndex").Value)
                    End If
                Next
                frmWebcam.WebCam.SetWebcam(_Width, _Height, _WebcamIndex)
                ' Commits the pending check-box edit before ReloadDS rebuilds the rows.
                dgv.EndEdit()
                ReloadDS()
            End If
        End If
    End Sub
    Private Sub ReloadDS()
        Try
            Dim curName As String = WebcamName
            Dim curIndex As Integer = _WebcamIndex

            ' Runs backwards so that rows removed by Delete do not shift the indexes still to be
            ' visited.
            For i = ds.Tables("Webcam").Rows.Count - 1 To 0 Step -1
                ds.Tables("Webcam").Rows(i).Delete()
            Next
            ' Adds one inactive row per detected camera, and its Index is the camera's position in
            ' the list.
            For i = 0 To frmWebcam.WebCam.Touchless1.Cameras.Count - 1
                Dim dr As DataRow = ds.Tables("Webcam").NewRow
                dr.Item("Index") = i
                dr.Item("WebcamName") = frmWebcam.WebCam.Touchless1.Cameras(i).ToString
                dr.Item("Aktiv") = False
                ds.Tables("Webcam").Rows.Add(dr)
            Next

            For Each dr As DataRow In ds.Tables("Webcam").Rows
                ' Both index and name must match. If a different camera now sits at that position,
                ' no row becomes active.
                If CBool(dr.Item("Index") = curIndex And dr.Item("WebcamName") = curName) Then
                    dr.Item("Aktiv") = True
                End If
            Next
            ' The Config row is taken from the file as it is now, so what "..." and Übernehmen
            ' saved since the load stays.
            Dim dsFile As New DataSet
            dsFile.ReadXml(Application.StartupPath & "\WebcamConfig.xml")
            ds.Tables("Config").Rows(0).ItemArray = dsFile.Tables("Config").Rows(0).ItemArray
            ' The file is rewritten with both the Config and the rebuilt Webcam table.
            ds.WriteXml(Application.StartupPath & "\WebcamConfig.xml")

        Catch ex As Exception
            MessageBox.Show("Es ist folgendes Problem aufgetreten: " & ex.Message)
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ReloadDS()
    End Sub
End Class
