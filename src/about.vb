Imports OpenNETCF.Windows.Forms

Public Class about

    Private activated_once As Boolean

    Private Sub about_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Activated fires whenever the form regains focus, so without this guard the text would
        ' gain another prefix and the form would scale again.
        If activated_once Then Exit Sub
        activated_once = True

        Label1.Text = "app-site.example " & CurrentVersion & Label1.Text

        Set_resolution()

    End Sub

    Private Sub about_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Dim MainForm As New Form1
        MainForm.Show()
        Me.Hide()
    End Sub

    Private Sub Set_resolution()
        ' set auto orientated resolution
        Dim vScaleFactor As Single = SystemInformation2.PrimaryMonitorSize.Height / 320
        ' Ratios against the 240x320 design size: a 480x640 screen gives 2 on both axes.
        Dim hScaleFactor As Single = SystemInformation2.PrimaryMonitorSize.Width / 240
        Dim factor = New SizeF(hScaleFactor, vScaleFactor)
        Me.Scale(factor)
        ' from now on, we will able to set controls location with the normal resolution according to VGA (240 X 320), and we need to set font manually
    End Sub

End Class
