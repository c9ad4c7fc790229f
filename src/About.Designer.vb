Partial Public Class About
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DemoLab = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.KeyBox = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RegName = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.Text = "Form"
        Me.MenuItem2.Text = "Cancel"
        Me.MenuItem3.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem3.Text = "Help"
        Me.MenuItem4.Text = "Register Help"
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(200, 16)
        Me.Label1.Text = "BrisaVex NutritionAtHand V1.0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.DemoLab)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(14, 3)
        Me.Panel1.Size = New System.Drawing.Size(216, 121)
        Me.DemoLab.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.DemoLab.Location = New System.Drawing.Point(16, 96)
        Me.DemoLab.Size = New System.Drawing.Size(184, 16)
        Me.DemoLab.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.Firebrick
        Me.Label7.Location = New System.Drawing.Point(8, 72)
        Me.Label7.Size = New System.Drawing.Size(192, 16)
        Me.Label7.Text = "www.brisavex.com"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(32, 47)
        Me.Label4.Size = New System.Drawing.Size(144, 16)
        Me.Label4.Text = "John Q Sample"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(48, 33)
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.Text = "Copywrite 2005"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.KeyBox)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.RegName)
        Me.Panel2.Location = New System.Drawing.Point(13, 129)
        Me.Panel2.Size = New System.Drawing.Size(216, 63)
        Me.Panel2.Visible = False
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(16, 31)
        Me.Label5.Size = New System.Drawing.Size(28, 16)
        Me.Label5.Text = "Key"
        Me.KeyBox.Location = New System.Drawing.Point(48, 29)
        Me.KeyBox.Size = New System.Drawing.Size(72, 22)
        Me.KeyBox.Text = ""
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.Text = "Name:"
        Me.RegName.Location = New System.Drawing.Point(56, 8)
        Me.RegName.Size = New System.Drawing.Size(152, 16)
        Me.Button1.Location = New System.Drawing.Point(168, 232)
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.Text = "Cancel"
        Me.Button2.Location = New System.Drawing.Point(16, 232)
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.Text = "Finish"
        Me.ClientSize = New System.Drawing.Size(240, 269)
        Me.BackColor = System.Drawing.Color.FromArgb(99, 251, 99)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Menu = Me.MainMenu1
        Me.Text = "About"

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RegName As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents KeyBox As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents DemoLab As System.Windows.Forms.Label

#End Region

End Class
