''' <summary>
''' Progress window whose bar style is chosen from Art when it loads: 1 gives an animated marquee,
''' other values keep the designer style. Min and Max are only stored.
''' </summary>
Public Class frmProgress
  
    Public Art As Integer
    Public Min As Integer
    Public Max As Integer

    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Application.EnableVisualStyles()
        Select Case Art
            Case 1
                Me.ProgressBar1.Style = ProgressBarStyle.Marquee
                Me.ProgressBar1.MarqueeAnimationSpeed = 50
                Me.ProgressBar1.Visible = True
            Case 2
                'Bestimmter Wert

        End Select
    End Sub
End Class
