Partial Class Form1

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.listBox1 = New System.Windows.Forms.ListBox()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.satirnotex = New System.Windows.Forms.TextBox()
        Me.tahsilattutartex = New System.Windows.Forms.TextBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SuspendLayout()
        '
        'listBox1
        '
        Me.listBox1.Location = New System.Drawing.Point(12, 12)
        Me.listBox1.Name = "listBox1"
        Me.listBox1.Size = New System.Drawing.Size(360, 160)
        '
        'textBox2, TextBox12, TextBox14
        '
        Me.textBox2.Location = New System.Drawing.Point(12, 180)
        Me.textBox2.Name = "textBox2"
        Me.TextBox12.Location = New System.Drawing.Point(132, 180)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox14.Location = New System.Drawing.Point(252, 180)
        Me.TextBox14.Name = "TextBox14"
        '
        'satirnotex
        '
        Me.satirnotex.Location = New System.Drawing.Point(12, 210)
        Me.satirnotex.Name = "satirnotex"
        '
        'tahsilattutartex
        '
        Me.tahsilattutartex.Location = New System.Drawing.Point(132, 210)
        Me.tahsilattutartex.Name = "tahsilattutartex"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(12, 240)
        Me.Button11.Name = "Button11"
        Me.Button11.Text = "Tahsilat"
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(132, 240)
        Me.Button19.Name = "Button19"
        Me.Button19.Text = "Ping"
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(252, 240)
        Me.Button20.Name = "Button20"
        Me.Button20.Text = "Fatura"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = My.Resources.yk_off
        Me.NotifyIcon1.Text = "iccontrol"
        Me.NotifyIcon1.Visible = True
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(384, 275)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.listBox1, Me.textBox2, Me.TextBox12, Me.TextBox14, Me.satirnotex, Me.tahsilattutartex, Me.Button11, Me.Button19, Me.Button20})
        Me.Name = "Form1"
        Me.Text = "iccontrol"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
End Class
