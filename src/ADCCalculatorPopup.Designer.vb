<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADCCalculatorPopup
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridView_ADC = New System.Windows.Forms.DataGridView()
        Me.Column_Setting = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        CType(Me.DataGridView_ADC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView_ADC
        '
        Me.DataGridView_ADC.AllowUserToAddRows = False
        Me.DataGridView_ADC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_Setting, Me.Column_Value})
        Me.DataGridView_ADC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_ADC.Name = "DataGridView_ADC"
        Me.DataGridView_ADC.RowHeadersVisible = False
        Me.Column_Setting.HeaderText = "Setting"
        Me.Column_Setting.ReadOnly = True
        Me.Column_Value.HeaderText = "Value"
        '
        'Button_OK
        '
        Me.Button_OK.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button_OK.Height = 40
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Text = "OK"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button_Cancel.Height = 40
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Text = "Cancel"
        '
        'ADCCalculatorPopup
        '
        Me.ClientSize = New System.Drawing.Size(420, 260)
        Me.ControlBox = False
        Me.Controls.Add(Me.DataGridView_ADC)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Button_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ADCCalculatorPopup"
        Me.Text = "ADC Calculator"
        CType(Me.DataGridView_ADC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridView_ADC As DataGridView
    Friend WithEvents Column_Setting As DataGridViewTextBoxColumn
    Friend WithEvents Column_Value As DataGridViewTextBoxColumn
    Friend WithEvents Button_OK As Button
    Friend WithEvents Button_Cancel As Button
End Class
