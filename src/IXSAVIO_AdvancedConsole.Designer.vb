<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IXSAVIO_AdvancedConsole
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Panel_Lamps = New System.Windows.Forms.Panel()
        Me.TextBox_DevelopmentKey = New System.Windows.Forms.TextBox()
        Me.Button_SubmitDevelopmentKey = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Status lamps: each panel holds its label, stacked down the left column
        '
        Dim Lamps As Object(,) = {{Me.Panel1, Me.Label1}, {Me.Panel2, Me.Label2}, {Me.Panel3, Me.Label3}, {Me.Panel5, Me.Label4}, {Me.Panel6, Me.Label7}, {Me.Panel7, Me.Label5}, {Me.Panel4, Me.Label6}, {Me.Panel8, Me.Label9}, {Me.Panel9, Me.Label10}, {Me.Panel10, Me.Label11}, {Me.Panel11, Me.Label12}, {Me.Panel12, Me.Label13}, {Me.Panel17, Me.Label8}}
        For Lamp As Integer = Lamps.GetLength(0) - 1 To 0 Step -1
            Dim LampPanel As Panel = Lamps(Lamp, 0)
            Dim LampLabel As Label = Lamps(Lamp, 1)
            LampPanel.Dock = System.Windows.Forms.DockStyle.Top
            LampPanel.Height = 24
            LampPanel.Padding = New System.Windows.Forms.Padding(2)
            LampLabel.Dock = System.Windows.Forms.DockStyle.Fill
            LampLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            LampPanel.Controls.Add(LampLabel)
            Me.Panel_Lamps.Controls.Add(LampPanel)
        Next
        '
        'TextBox_DevelopmentKey
        '
        Me.TextBox_DevelopmentKey.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextBox_DevelopmentKey.Name = "TextBox_DevelopmentKey"
        Me.TextBox_DevelopmentKey.PasswordChar = "*"c
        '
        'Button_SubmitDevelopmentKey
        '
        Me.Button_SubmitDevelopmentKey.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button_SubmitDevelopmentKey.Height = 40
        Me.Button_SubmitDevelopmentKey.Name = "Button_SubmitDevelopmentKey"
        Me.Button_SubmitDevelopmentKey.Text = "Submit Development Key"
        '
        'Panel_Lamps
        '
        Me.Panel_Lamps.Controls.Add(Me.TextBox_DevelopmentKey)
        Me.Panel_Lamps.Controls.Add(Me.Button_SubmitDevelopmentKey)
        Me.Panel_Lamps.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_Lamps.Name = "Panel_Lamps"
        Me.Panel_Lamps.Width = 280
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.Black
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Courier New", 9.75!)
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Yellow
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        '
        'IXSAVIO_AdvancedConsole
        '
        Me.ClientSize = New System.Drawing.Size(980, 400)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Panel_Lamps)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "IXSAVIO_AdvancedConsole"
        Me.Text = "IXSAVIO Advanced Console"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Panel_Lamps As Panel
    Friend WithEvents TextBox_DevelopmentKey As TextBox
    Friend WithEvents Button_SubmitDevelopmentKey As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label4 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Label5 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Panel8 As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Label10 As Label
    Friend WithEvents Panel10 As Panel
    Friend WithEvents Label11 As Label
    Friend WithEvents Panel11 As Panel
    Friend WithEvents Label12 As Label
    Friend WithEvents Panel12 As Panel
    Friend WithEvents Label13 As Label
    Friend WithEvents Panel17 As Panel
    Friend WithEvents Label8 As Label
End Class
