Namespace KR
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ProgramMenu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MIAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MIRegister As System.Windows.Forms.MenuItem
    Friend WithEvents MIUnload As System.Windows.Forms.MenuItem
    Friend WithEvents MISep As System.Windows.Forms.MenuItem
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents AutoKeyPad As System.Windows.Forms.MenuItem
    Friend WithEvents ClipBox As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.ProgramMenu = New System.Windows.Forms.MenuItem
        Me.MIAbout = New System.Windows.Forms.MenuItem
        Me.MIRegister = New System.Windows.Forms.MenuItem
        Me.MISep = New System.Windows.Forms.MenuItem
        Me.MIUnload = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.AutoKeyPad = New System.Windows.Forms.MenuItem
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.ClipBox = New System.Windows.Forms.TextBox
        Me.MainMenu1.MenuItems.Add(Me.ProgramMenu)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.ProgramMenu.MenuItems.Add(Me.MIAbout)
        Me.ProgramMenu.MenuItems.Add(Me.MIRegister)
        Me.ProgramMenu.MenuItems.Add(Me.MISep)
        Me.ProgramMenu.MenuItems.Add(Me.MIUnload)
        Me.ProgramMenu.Text = "Program"
        Me.MIAbout.Text = "About"
        Me.MIRegister.Text = "Register"
        Me.MISep.Text = "-"
        Me.MIUnload.Text = "Unload"
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem14)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem15)
        Me.MenuItem1.Text = "Help"
        Me.MenuItem3.Text = "OverView"
        Me.MenuItem14.Text = "-"
        Me.MenuItem15.Text = "Nutrients"
        Me.MenuItem2.MenuItems.Add(Me.AutoKeyPad)
        Me.MenuItem2.Text = "Keyboard"
        Me.AutoKeyPad.Text = "Auto KeyBoard"
        '
        'ClipBox
        '
        Me.ClipBox.Location = New System.Drawing.Point(24, 192)
        Me.ClipBox.Multiline = True
        Me.ClipBox.Size = New System.Drawing.Size(192, 56)
        Me.ClipBox.Text = ""
        Me.ClipBox.Visible = False
        '
        'MainForm
        '
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(240, 269)
        Me.Controls.Add(Me.ClipBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "NutritionAtHand"

    End Sub

End Class
End Namespace
