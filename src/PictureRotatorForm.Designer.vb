Option Explicit On

Partial Public Class PictureRotatorForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PictureRotatorForm))
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.MainMenu = New System.Windows.Forms.MainMenu()
        Me.FileMenuItem = New System.Windows.Forms.MenuItem()
        Me.OpenMenuItem = New System.Windows.Forms.MenuItem()
        Me.OptionsMenuItem = New System.Windows.Forms.MenuItem()
        Me.ClockwiseMenuItem = New System.Windows.Forms.MenuItem()
        Me.CounterclockwiseMenuItem = New System.Windows.Forms.MenuItem()
        Me.FlipVerticalMenuItem = New System.Windows.Forms.MenuItem()
        Me.OptionsSeparatorMenuItem = New System.Windows.Forms.MenuItem()
        Me.SpinSpeedMenuItem = New System.Windows.Forms.MenuItem()
        Me.Speed1MenuItem = New System.Windows.Forms.MenuItem()
        Me.Speed2MenuItem = New System.Windows.Forms.MenuItem()
        Me.Speed3MenuItem = New System.Windows.Forms.MenuItem()
        Me.ViewMenuItem = New System.Windows.Forms.MenuItem()
        Me.ColorMenuItem = New System.Windows.Forms.MenuItem()
        Me.ColorChangeMenuItem = New System.Windows.Forms.MenuItem()
        Me.ColorDefaultMenuItem = New System.Windows.Forms.MenuItem()
        Me.SpinTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'PictureBox
        '
        Me.PictureBox.Location = New System.Drawing.Point(302, 307)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox.TabIndex = 0
        Me.PictureBox.TabStop = False
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "bmp"
        Me.OpenFileDialog.Filter = "Picture files (*.bmp,*.jpg,*.gif,*.tiff)|*.bmp;*.jpg;*.gif;*.tiff"
        Me.OpenFileDialog.Title = "Open Picture File"
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenuItem, Me.OptionsMenuItem, Me.ViewMenuItem, Me.AboutMenuItem})
        '
        'FileMenuItem
        '
        Me.FileMenuItem.Index = 0
        Me.FileMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.OpenMenuItem})
        Me.FileMenuItem.Text = "&File"
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Index = 0
        Me.OpenMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.OpenMenuItem.Text = "&Open"
        '
        'OptionsMenuItem
        '
        Me.OptionsMenuItem.Index = 1
        Me.OptionsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ClockwiseMenuItem, Me.CounterclockwiseMenuItem, Me.FlipVerticalMenuItem, Me.OptionsSeparatorMenuItem, Me.SpinSpeedMenuItem})
        Me.OptionsMenuItem.Text = "&Options"
        '
        'ClockwiseMenuItem
        '
        Me.ClockwiseMenuItem.Checked = True
        Me.ClockwiseMenuItem.Index = 0
        Me.ClockwiseMenuItem.RadioCheck = True
        Me.ClockwiseMenuItem.Text = "&Spin Clockwise"
        '
        'CounterclockwiseMenuItem
        '
        Me.CounterclockwiseMenuItem.Index = 1
        Me.CounterclockwiseMenuItem.RadioCheck = True
        Me.CounterclockwiseMenuItem.Text = "Spin &Counterclockwise"
        '
        'FlipVerticalMenuItem
        '
        Me.FlipVerticalMenuItem.Index = 2
        Me.FlipVerticalMenuItem.RadioCheck = True
        Me.FlipVerticalMenuItem.Text = "&Flip Vertically"
        '
        'OptionsSeparatorMenuItem
        '
        Me.OptionsSeparatorMenuItem.Index = 3
        Me.OptionsSeparatorMenuItem.Text = "-"
        '
        'SpinSpeedMenuItem
        '
        Me.SpinSpeedMenuItem.Index = 4
        Me.SpinSpeedMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Speed1MenuItem, Me.Speed2MenuItem, Me.Speed3MenuItem})
        Me.SpinSpeedMenuItem.Text = "Spin Spee&d"
        '
        'Speed1MenuItem
        '
        Me.Speed1MenuItem.Checked = True
        Me.Speed1MenuItem.Index = 0
        Me.Speed1MenuItem.Text = "&1"
        '
        'Speed2MenuItem
        '
        Me.Speed2MenuItem.Index = 1
        Me.Speed2MenuItem.Text = "&2"
        '
        'Speed3MenuItem
        '
        Me.Speed3MenuItem.Index = 2
        Me.Speed3MenuItem.Text = "&3"
        '
        'ViewMenuItem
        '
        Me.ViewMenuItem.Index = 2
        Me.ViewMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ColorMenuItem})
        Me.ViewMenuItem.Text = "&View"
        '
        'ColorMenuItem
        '
        Me.ColorMenuItem.Index = 0
        Me.ColorMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ColorChangeMenuItem, Me.ColorDefaultMenuItem})
        Me.ColorMenuItem.Text = "&Color"
        '
        'ColorChangeMenuItem
        '
        Me.ColorChangeMenuItem.Index = 0
        Me.ColorChangeMenuItem.Text = "&Change"
        '
        'ColorDefaultMenuItem
        '
        Me.ColorDefaultMenuItem.Index = 1
        Me.ColorDefaultMenuItem.Text = "&Default"
        '
        'SpinTimer
        '
        Me.SpinTimer.Interval = 1
        '
        'ColorDialog
        '
        Me.ColorDialog.AnyColor = True
        Me.ColorDialog.FullOpen = True
        '
        'AboutMenuItem
        '
        Me.AboutMenuItem.Index = 3
        Me.AboutMenuItem.Text = "&About"
        '
        'PictureRotatorForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(644, 655)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu
        Me.Name = "PictureRotatorForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Picture Flipper"
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Windows Form Designer generated controls "

    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents FileMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ViewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OpenMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SpinTimer As System.Windows.Forms.Timer
    Friend WithEvents ColorDefaultMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ColorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OptionsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ClockwiseMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ColorChangeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FlipVerticalMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SpinSpeedMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Speed1MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Speed2MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Speed3MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CounterclockwiseMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OptionsSeparatorMenuItem As System.Windows.Forms.MenuItem
#End Region

End Class
