''' <summary>
''' Runs a modal dialog that draws its own raised borders and closes with a result. Each Paint
''' handler draws a one-pixel frame just inside its control, light on the top and left and dark on
''' the bottom and right, so the form and two panels look beveled. Both buttons and one menu item
''' close the dialog by setting DialogResult, which the caller reads back from ShowDialog. Another
''' menu item opens a help page.
''' </summary>
Public Class About

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Dim mypen As System.Drawing.Pen
        Dim g As System.Drawing.Graphics
        g = e.Graphics
        ' The pen starts black but is recolored before each pair of lines, so one pen serves both
        ' colors and is disposed once at the end. e.Graphics belongs to the paint event and is not
        ' disposed here.
        mypen = New System.Drawing.Pen(System.Drawing.Color.Black)
        'top left
        mypen.Color = System.Drawing.Color.AliceBlue
        ' Coordinates sit one pixel in from each edge. For a panel 100 wide and 50 high, the left
        ' line runs at x=1 from y=48 up to y=1, and the top line runs at y=1 from x=1 to x=98.
        g.DrawLine(mypen, 1, Panel1.Height - 2, 1, 1)
        g.DrawLine(mypen, 1, 1, Panel1.Width - 2, 1)
        'bottom right
        mypen.Color = System.Drawing.Color.SteelBlue
        g.DrawLine(mypen, Panel1.Width - 2, 1, Panel1.Width - 2, Panel1.Height - 2)
        g.DrawLine(mypen, Panel1.Width - 2, Panel1.Height - 2, 1, Panel1.Height - 2)
        mypen.Dispose()
    End Sub

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub About_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim mypen As System.Drawing.Pen
        Dim g As System.Drawing.Graphics
        g = e.Graphics
        mypen = New System.Drawing.Pen(System.Drawing.Color.Black)
        'top left
        mypen.Color = System.Drawing.Color.AliceBlue
        g.DrawLine(mypen, 1, Me.Height - 2, 1, 1)
        g.DrawLine(mypen, 1, 1, Me.Width - 2, 1)
        'bottom right
        mypen.Color = System.Drawing.Color.SteelBlue
        g.DrawLine(mypen, Me.Width - 2, 1, Me.Width - 2, Me.Height - 2)
        g.DrawLine(mypen, Me.Width - 2, Me.Height - 2, 1, Me.Height - 2)
        mypen.Dispose()
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        Dim mypen As System.Drawing.Pen
        Dim g As System.Drawing.Graphics
        g = e.Graphics
        mypen = New System.Drawing.Pen(System.Drawing.Color.Black)
        'top left
        mypen.Color = System.Drawing.Color.AliceBlue
        g.DrawLine(mypen, 1, Panel2.Height - 2, 1, 1)
        g.DrawLine(mypen, 1, 1, Panel2.Width - 2, 1)
        'bottom right
        mypen.Color = System.Drawing.Color.SteelBlue
        g.DrawLine(mypen, Panel2.Width - 2, 1, Panel2.Width - 2, Panel2.Height - 2)
        g.DrawLine(mypen, Panel2.Width - 2, Panel2.Height - 2, 1, Panel2.Height - 2)
        mypen.Dispose()
    End Sub

    ''' <summary>
    ''' This is a second handler for Me.Paint, so every form repaint runs both this and About_Paint,
    ''' drawing the same frame twice.
    ''' </summary>
    Private Sub SetTargets_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim mypen As System.Drawing.Pen
        Dim g As System.Drawing.Graphics
        g = e.Graphics
        mypen = New System.Drawing.Pen(System.Drawing.Color.Black)
        'top left
        mypen.Color = System.Drawing.Color.AliceBlue
        g.DrawLine(mypen, 1, Me.Height - 2, 1, 1)
        g.DrawLine(mypen, 1, 1, Me.Width - 2, 1)
        'bottom right
        mypen.Color = System.Drawing.Color.SteelBlue
        g.DrawLine(mypen, Me.Width - 2, 1, Me.Width - 2, Me.Height - 2)
        g.DrawLine(mypen, Me.Width - 2, Me.Height - 2, 1, Me.Height - 2)
        mypen.Dispose()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Builds a file URL from apppath() plus the Help folder and passes it to runie.
        runie("file://" + apppath() + "\Help\HealthAtHandRegister.htm")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Setting DialogResult on a dialog shown with ShowDialog closes it and returns Cancel to
        ' the caller; Button2 returns OK the same way.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Panel2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.GotFocus

    End Sub

End Class
