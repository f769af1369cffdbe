<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.TouchListBox1 = New mirabyte.Mobile.TouchControls.TouchListBox()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Back"
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem1.Text = "Menu"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Update App"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Options"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "About"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "Exit"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 246)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(240, 22)
        Me.StatusBar1.Text = "StatusBar1"
        '
        'TouchListBox1
        '
        Me.TouchListBox1.FlipBack = True
        Me.TouchListBox1.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.TouchListBox1.HorizontalAlignment = System.Drawing.StringAlignment.Center
        Me.TouchListBox1.ItemBackgroundColor = System.Drawing.Color.Khaki
        Me.TouchListBox1.ItemBackgroundColor2 = System.Drawing.Color.DarkKhaki
        Me.TouchListBox1.ItemBackgroundColorSelected = System.Drawing.Color.Firebrick
        Me.TouchListBox1.ItemBackgroundImage = Nothing
        Me.TouchListBox1.ItemBackgroundImage2 = Nothing
        Me.TouchListBox1.ItemBackgroundImageSelected = Nothing
        Me.TouchListBox1.ItemHeight = 50
        Me.TouchListBox1.LicenseKey = "YOUR-LICENSE-KEY"
        Me.TouchListBox1.Location = New System.Drawing.Point(0, 0)
        Me.TouchListBox1.MoveThreshold = 15
        Me.TouchListBox1.Name = "TouchListBox1"
        Me.TouchListBox1.SelectedIndex = -1
        Me.TouchListBox1.ShowCategoryIcons = False
        Me.TouchListBox1.ShowIcons = False
        Me.TouchListBox1.ShowSubText = False
        Me.TouchListBox1.Size = New System.Drawing.Size(240, 100)
        Me.TouchListBox1.SpaceBetweenCategoryIconAndText = 0
        Me.TouchListBox1.SpaceBetweenIconAndText = 0
        Me.TouchListBox1.SpaceLeft = 10
        Me.TouchListBox1.SpaceRight = 10
        Me.TouchListBox1.SubTextColor = System.Drawing.Color.Gray
        Me.TouchListBox1.SubTextColorSelected = System.Drawing.Color.White
        Me.TouchListBox1.SubTextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TouchListBox1.TabIndex = 5
        Me.TouchListBox1.Text = "TouchListBox1"
        Me.TouchListBox1.TextColor = System.Drawing.Color.Black
        Me.TouchListBox1.TextColorSelected = System.Drawing.Color.White
        Me.TouchListBox1.VerticalAlignment = System.Drawing.StringAlignment.Center
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.TouchListBox1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMenu1
        Me.Name = "Form1"
        Me.Text = "velraLin.com"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents TouchListBox1 As mirabyte.Mobile.TouchControls.TouchListBox
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem

End Class
