' An options form that fills its checkboxes and lists from a registry key under the current user
' when it loads. While open, it keeps a sample text preview in step with two of the checkboxes.
' When it closes, it writes every choice back to the same key. It scales itself to the screen
' once, on first activation, and on close it opens a new Form1 and hides itself.
Imports Microsoft.Win32
Imports OpenNETCF.Windows.Forms.SystemInformation2

Public Class options
    ''' <summary>
    ''' Text1 holds the league prefix and Text2 the team order; both setters join them, so the
    ''' preview stays whole whichever checkbox changes.
    ''' </summary>
    Dim Text1 As String
    Dim Text2 As String

    Private activated_once As Boolean

    Private Sub options_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires whenever the form regains focus: scale once.
        If activated_once Then Exit Sub
        activated_once = True
        Set_resolution()
    End Sub

    Private Sub options_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim Key As RegistryKey
        Key = Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\")
        ' Checkbox states are stored as the strings True or False, which Load turns back into
        ' Checked values.
        Key.SetValue("AskBeforeConnecting", CheckBox1.Checked.ToString)
        Key.SetValue("AskBeforeAdding", CheckBox2.Checked.ToString)
        Key.SetValue("IncludeLeague", CheckBox3.Checked.ToString)
        Key.SetValue("USStyle", CheckBox4.Checked.ToString)
        Key.SetValue("SetReminder", CheckBox5.Checked.ToString)
        Key.SetValue("CheckForUpdates", CheckBox6.Checked.ToString)
        Key.SetValue("Status", Convert.ToString(Status.SelectedItem))
        Key.SetValue("Sensitivity", Convert.ToString(Sensitivity.SelectedItem))
        Key.SetValue("Category", Category.Text)
        Key.SetValue("Reminder", Convert.ToString(Reminder.SelectedItem))
        Key.Close()

        Dim MainForm As New Form1
        MainForm.Show()
        Me.Hide()
    End Sub

    Private Sub Set_resolution()
        Dim vScaleFactor, hScaleFactor As Single
        ' The factors are relative to a 240 by 320 layout, so a 480 by 640 screen gives 2 in each
        ' direction.
        vScaleFactor = (PrimaryMonitorSize.Height / 320)
        hScaleFactor = (PrimaryMonitorSize.Width / 240)
        Dim factor As New SizeF(hScaleFactor, vScaleFactor)
        Me.Scale(factor)
    End Sub

    Private Sub options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Key As RegistryKey
        Key = Registry.CurrentUser.CreateSubKey("SOFTWARE\velraLin.com\")

        ' A missing value comes back as Nothing, which converts to False, so a first run starts
        ' with these boxes unchecked.
        CheckBox1.Checked = Key.GetValue("AskBeforeConnecting")
        CheckBox2.Checked = Key.GetValue("AskBeforeAdding")
        CheckBox3.Checked = Key.GetValue("IncludeLeague")
        CheckBox4.Checked = Key.GetValue("USStyle")
        ' The explicit calls build the preview even when the loaded states match the defaults and
        ' no change event fires.
        SetIncludeLeague()
        SetUSStyle()
        CheckBox5.Checked = Key.GetValue("SetReminder")
        CheckBox6.Checked = Key.GetValue("CheckForUpdates")

        Status.SelectedItem = Key.GetValue("Status")
        Sensitivity.SelectedItem = Key.GetValue("Sensitivity")
        Category.Text = Key.GetValue("Category")
        Reminder.SelectedItem = Key.GetValue("Reminder")
        Key.Close()
    End Sub

    Private Sub CheckBox4_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckStateChanged
        SetUSStyle()
    End Sub

    Private Sub SetUSStyle()
        If CheckBox4.Checked = True Then
            Text2 = "Away @ Home "
        Else
            Text2 = "Home - Away"
        End If

        ' With both boxes checked, this gives "NBA: Away @ Home ".
        ExampleText.Text = Text1 + Text2
    End Sub

    Private Sub SetIncludeLeague()
        If CheckBox3.Checked = True Then
            Text1 = "NBA: "
        Else
            Text1 = ""
        End If

        ExampleText.Text = Text1 + Text2
    End Sub

    Private Sub CheckBox3_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckStateChanged
        SetIncludeLeague()
    End Sub
End Class
