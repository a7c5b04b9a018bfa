Partial Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LoadIXSAVIOImage = New System.Windows.Forms.OpenFileDialog()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RichTextBox_LCD = New System.Windows.Forms.RichTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Timer_10ms = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1_SideBarApp = New System.Windows.Forms.Panel()
        Me.PanelManager_Main = New Controls.PanelManager()
        Me.ManagedPanel_RTU = New Controls.ManagedPanel()
        Me.ManagedPanel_Schedule = New Controls.ManagedPanel()
        Me.ManagedPanel_Settings = New Controls.ManagedPanel()
        Me.DataGridView_Setting = New System.Windows.Forms.DataGridView()
        Me.ManagedPanel_Events = New Controls.ManagedPanel()
        Me.DataGridView_EventLog = New System.Windows.Forms.DataGridView()
        Me.DataGridView_Schedule = New System.Windows.Forms.DataGridView()
        Me.ManagedPanel_ReadMe = New Controls.ManagedPanel()
        Me.PanelSubMenuApp = New System.Windows.Forms.Panel()
        Me.PanelSubMenuBorder = New System.Windows.Forms.Panel()
        Me.Timer_1s = New System.Windows.Forms.Timer(Me.components)
        Me.Event_TimeIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Event_Date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Event_Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Event_EventID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Event_EventDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Event_EventValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PictureBox_Up = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox_Down = New System.Windows.Forms.PictureBox()
        Me.PictureBox_Go = New System.Windows.Forms.PictureBox()
        Me.PictureBox_Stop = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel_BorderTop = New System.Windows.Forms.Panel()
        Me.Panel_BorderBottom = New System.Windows.Forms.Panel()
        Me.Panel_BorderLeft = New System.Windows.Forms.Panel()
        Me.Panel_BorderRight = New System.Windows.Forms.Panel()
        Me.Panel_MasterMain = New System.Windows.Forms.Panel()
        Me.Panel_IXSAVIOTestMode = New System.Windows.Forms.Panel()
        Me.Label_IOSelected = New System.Windows.Forms.Label()
        Me.Panel_HeaderAndUpload = New System.Windows.Forms.Panel()
        Me.Button_Download_PreCheck = New System.Windows.Forms.Button()
        Me.Panel_IOSelectorSub = New System.Windows.Forms.Panel()
        Me.Panel_SystemInfo = New System.Windows.Forms.Panel()
        Me.Panel_InfoHeader = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label_IXSAVIOInfo = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PanelResetButton = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_UpdateSchedule = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Button_ReadMeNext = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Button_ReadmePrev = New System.Windows.Forms.Button()
        Me.ManagedPanel_Diagnostic = New Controls.ManagedPanel()
        Me.AxAcroPDF1 = New AxAcroPDFLib.AxAcroPDF()
        Me.ManagedPanel_ADCCalculator = New Controls.ManagedPanel()
        Me.DataGridView_ADC = New System.Windows.Forms.DataGridView()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Button_ADCCalculate = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SaveIXSAVIOImage = New System.Windows.Forms.SaveFileDialog()
        Me.ManagedPanel1_ANALOGUEEMULATOR = New Controls.ManagedPanel()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Button_TXAnalogues = New System.Windows.Forms.Button()
        Me.LabelAI6 = New System.Windows.Forms.Label()
        Me.TrackBar6 = New System.Windows.Forms.TrackBar()
        Me.LabelAI5 = New System.Windows.Forms.Label()
        Me.TrackBar5 = New System.Windows.Forms.TrackBar()
        Me.LabelAI4 = New System.Windows.Forms.Label()
        Me.TrackBar4 = New System.Windows.Forms.TrackBar()
        Me.LabelAI3 = New System.Windows.Forms.Label()
        Me.TrackBar3 = New System.Windows.Forms.TrackBar()
        Me.LabelAI2 = New System.Windows.Forms.Label()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.LabelAI1 = New System.Windows.Forms.Label()
        Me.Timer_TXSimulated = New System.Windows.Forms.Timer(Me.components)
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.LabelDIHeader = New System.Windows.Forms.Label()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label_AIHeader = New System.Windows.Forms.Label()
        Me.Column_EL_EventID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_EL_TimeIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_EL_Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ManagedPanel_NoConnection = New Controls.ManagedPanel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Button_StopLive = New System.Windows.Forms.Button()
        Me.ManagedPanel_FirmwareVersion = New Controls.ManagedPanel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LoadHexFile = New System.Windows.Forms.OpenFileDialog()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BW_Firmwareloading = New System.ComponentModel.BackgroundWorker()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Button_SelectFirmware = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label_FirmwareFile = New System.Windows.Forms.Label()
        Me.DataGridView_FirmwareFile = New System.Windows.Forms.DataGridView()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label_RTUFirmwareStatus = New System.Windows.Forms.Label()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Start = New System.Windows.Forms.Button()
        Me.Panel21 = New System.Windows.Forms.Panel()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.Panel22 = New System.Windows.Forms.Panel()
        Me.Panel24 = New System.Windows.Forms.Panel()
        Me.Panel23 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CheckResult = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Button_FirmwareHelp = New System.Windows.Forms.Button()
        Me.Panel25 = New System.Windows.Forms.Panel()
        Me.Panel27 = New System.Windows.Forms.Panel()
        Me.Panel26 = New System.Windows.Forms.Panel()
        Me.ManagedPanel_Kapture = New Controls.ManagedPanel()
        Me.Button_EraseEE = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button_WriteEE = New System.Windows.Forms.Button()
        Me.TextBox_EEPROMReadResult = New System.Windows.Forms.TextBox()
        Me.TextBox_EEPROMAddress = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button_ReadEE = New System.Windows.Forms.Button()
        Me.Button_Kapture_AllbytesStart = New System.Windows.Forms.Button()
        Me.LoadIXSAVIOSchedule = New System.Windows.Forms.OpenFileDialog()
        Me.SaveIXSAVIOSchedule = New System.Windows.Forms.SaveFileDialog()
        Me.Button_GetEEPROMDeviceID = New System.Windows.Forms.Button()
        Me.BW_EEPROMLoading = New System.ComponentModel.BackgroundWorker()
        Me.Timer_EEPROM = New System.Windows.Forms.Timer(Me.components)
        Me.Button_Kapture_AllbytesStop = New System.Windows.Forms.Button()
        Me.Button_KaptureRecordRange = New System.Windows.Forms.Button()
        Me.Panel_Kapture_ReadBytes = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel_Kapture_DeviceID = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel_Kapture_ReadByte = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel_Kapture_Write = New System.Windows.Forms.Panel()
        Me.TextBox_EEPROMAddressWrite = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel_KaptureReadRecords = New System.Windows.Forms.Panel()
        Me.Panel_Kaputure_ReadAllRecords = New System.Windows.Forms.Panel()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.DataGridView_Kapture = New System.Windows.Forms.DataGridView()
        Me.Panel_KapturePrevNext = New System.Windows.Forms.Panel()
        Me.Panel36 = New System.Windows.Forms.Panel()
        Me.Button_Kapture_Next = New System.Windows.Forms.Button()
        Me.Panel35 = New System.Windows.Forms.Panel()
        Me.Button_Kapture_Prev = New System.Windows.Forms.Button()
        Me.Label_DeviceID = New System.Windows.Forms.Label()
        Me.Panel28 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel29 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button_KaptureDummy = New System.Windows.Forms.Button()
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label_KaptureCount = New System.Windows.Forms.Label()
        Me.SaveKaptureLog = New System.Windows.Forms.SaveFileDialog()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.BW_ExportToFile = New System.ComponentModel.BackgroundWorker()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button_KaptureGetCount = New System.Windows.Forms.Button()
        Me.Panel30 = New System.Windows.Forms.Panel()
        Me.Panel_RefreshKaptureRecords = New System.Windows.Forms.Panel()
        Me.Panel32 = New System.Windows.Forms.Panel()
        Me.Panel37 = New System.Windows.Forms.Panel()
        Me.Panel33 = New System.Windows.Forms.Panel()
        Me.Panel39 = New System.Windows.Forms.Panel()
        Me.Panel38 = New System.Windows.Forms.Panel()
        Me.PB_DeviceID = New System.Windows.Forms.PictureBox()
        Me.Panel_KS1 = New System.Windows.Forms.Panel()
        Me.Panel_KS2 = New System.Windows.Forms.Panel()
        Me.Panel_KaptureRequestReadButton = New System.Windows.Forms.Panel()
        Me.Panel40 = New System.Windows.Forms.Panel()
        Me.Panel_KS3 = New System.Windows.Forms.Panel()
        Me.Panel45 = New System.Windows.Forms.Panel()
        Me.Panel44 = New System.Windows.Forms.Panel()
        Me.Panel43 = New System.Windows.Forms.Panel()
        Me.Panel42 = New System.Windows.Forms.Panel()
        Me.Panel46 = New System.Windows.Forms.Panel()
        Me.Panel50 = New System.Windows.Forms.Panel()
        Me.Panel49 = New System.Windows.Forms.Panel()
        Me.Panel48 = New System.Windows.Forms.Panel()
        Me.Panel47 = New System.Windows.Forms.Panel()
        Me.DateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Parameter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label_KapturePageInfo = New System.Windows.Forms.Label()
        Me.BW_Continousdata = New System.ComponentModel.BackgroundWorker()
        Me.Schedule_SlotID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Schedule_RunDays = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Schedule_StartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Schedule_RunTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        CType(Me.DataGridView_Setting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_EventLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_Schedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_ADC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_FirmwareFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_Kapture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Height = 25
        Me.Label7.Text = "LCD"
        Me.Label7.ForeColor = System.Drawing.Color.Silver
        Me.Label7.Name = "Label7"
        '
        'RichTextBox_LCD
        '
        Me.RichTextBox_LCD.Dock = System.Windows.Forms.DockStyle.Top
        Me.RichTextBox_LCD.Height = 130
        Me.RichTextBox_LCD.BackColor = System.Drawing.Color.Black
        Me.RichTextBox_LCD.ForeColor = System.Drawing.Color.Silver
        Me.RichTextBox_LCD.ReadOnly = True
        Me.RichTextBox_LCD.Font = New System.Drawing.Font("Courier New", 14.0!)
        Me.RichTextBox_LCD.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox_LCD.Name = "RichTextBox_LCD"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.Name = "PictureBox1"
        '
        'Timer_10ms
        '
        Me.Timer_10ms.Interval = 10
        Me.Timer_10ms.Enabled = True
        '
        'Panel1_SideBarApp
        '
        Me.Panel1_SideBarApp.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1_SideBarApp.Width = 200
        Me.Panel1_SideBarApp.Name = "Panel1_SideBarApp"
        '
        'PanelManager_Main
        '
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_ReadMe)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_RTU)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_Settings)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_Schedule)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_Kapture)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_ADCCalculator)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel1_ANALOGUEEMULATOR)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_NoConnection)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_Diagnostic)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_Events)
        Me.PanelManager_Main.Controls.Add(Me.ManagedPanel_FirmwareVersion)
        Me.PanelManager_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelManager_Main.Name = "PanelManager_Main"
        '
        'ManagedPanel_RTU
        '
        Me.ManagedPanel_RTU.Controls.Add(Me.Panel2)
        Me.ManagedPanel_RTU.Controls.Add(Me.Panel3)
        Me.ManagedPanel_RTU.Name = "ManagedPanel_RTU"
        '
        'ManagedPanel_Schedule
        '
        Me.ManagedPanel_Schedule.Controls.Add(Me.DataGridView_Schedule)
        Me.ManagedPanel_Schedule.Controls.Add(Me.Panel1)
        Me.ManagedPanel_Schedule.Name = "ManagedPanel_Schedule"
        '
        'ManagedPanel_Settings
        '
        Me.ManagedPanel_Settings.Controls.Add(Me.DataGridView_Setting)
        Me.ManagedPanel_Settings.Controls.Add(Me.Panel_HeaderAndUpload)
        Me.ManagedPanel_Settings.Name = "ManagedPanel_Settings"
        '
        'DataGridView_Setting
        '
        Me.DataGridView_Setting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_Setting.AllowUserToAddRows = False
        Me.DataGridView_Setting.RowHeadersVisible = False
        Me.DataGridView_Setting.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Value, Me.Column3})
        Me.DataGridView_Setting.Name = "DataGridView_Setting"
        AddHandler Me.DataGridView_Setting.RowsAdded, AddressOf DataGridViewCellReplacement.KeepCellsInPlace
        '
        'ManagedPanel_Events
        '
        Me.ManagedPanel_Events.Controls.Add(Me.DataGridView_EventLog)
        Me.ManagedPanel_Events.Name = "ManagedPanel_Events"
        '
        'DataGridView_EventLog
        '
        Me.DataGridView_EventLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_EventLog.AllowUserToAddRows = False
        Me.DataGridView_EventLog.RowHeadersVisible = False
        Me.DataGridView_EventLog.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Event_TimeIndex, Me.Event_Date, Me.Event_Time, Me.Event_EventID, Me.Event_EventDescription, Me.Event_EventValue})
        Me.DataGridView_EventLog.Name = "DataGridView_EventLog"
        '
        'DataGridView_Schedule
        '
        Me.DataGridView_Schedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_Schedule.AllowUserToAddRows = False
        Me.DataGridView_Schedule.RowHeadersVisible = False
        Me.DataGridView_Schedule.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Schedule_SlotID, Me.Schedule_RunDays, Me.Schedule_StartTime, Me.Schedule_RunTime, Me.Column5})
        Me.DataGridView_Schedule.Name = "DataGridView_Schedule"
        '
        'ManagedPanel_ReadMe
        '
        Me.ManagedPanel_ReadMe.Controls.Add(Me.AxAcroPDF1)
        Me.ManagedPanel_ReadMe.Controls.Add(Me.Panel5)
        Me.ManagedPanel_ReadMe.Controls.Add(Me.Panel6)
        Me.ManagedPanel_ReadMe.Name = "ManagedPanel_ReadMe"
        '
        'PanelSubMenuApp
        '
        Me.PanelSubMenuApp.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelSubMenuApp.Width = 220
        Me.PanelSubMenuApp.Name = "PanelSubMenuApp"
        '
        'PanelSubMenuBorder
        '
        Me.PanelSubMenuBorder.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelSubMenuBorder.Width = 5
        Me.PanelSubMenuBorder.Name = "PanelSubMenuBorder"
        '
        'Timer_1s
        '
        Me.Timer_1s.Interval = 1000
        Me.Timer_1s.Enabled = True
        '
        'Event_TimeIndex
        '
        Me.Event_TimeIndex.HeaderText = "#"
        Me.Event_TimeIndex.Name = "Event_TimeIndex"
        '
        'Event_Date
        '
        Me.Event_Date.HeaderText = "Date"
        Me.Event_Date.Name = "Event_Date"
        '
        'Event_Time
        '
        Me.Event_Time.HeaderText = "Time"
        Me.Event_Time.Name = "Event_Time"
        '
        'Event_EventID
        '
        Me.Event_EventID.HeaderText = "ID"
        Me.Event_EventID.Name = "Event_EventID"
        '
        'Event_EventDescription
        '
        Me.Event_EventDescription.HeaderText = "Event"
        Me.Event_EventDescription.Name = "Event_EventDescription"
        '
        'Event_EventValue
        '
        Me.Event_EventValue.HeaderText = "Value"
        Me.Event_EventValue.Name = "Event_EventValue"
        '
        'PictureBox_Up
        '
        Me.PictureBox_Up.Location = New System.Drawing.Point(20, 20)
        Me.PictureBox_Up.Size = New System.Drawing.Size(70, 70)
        Me.PictureBox_Up.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_Up.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Up.Name = "PictureBox_Up"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox_Up)
        Me.Panel2.Controls.Add(Me.PictureBox_Down)
        Me.Panel2.Controls.Add(Me.PictureBox_Go)
        Me.Panel2.Controls.Add(Me.PictureBox_Stop)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Height = 120
        Me.Panel2.Name = "Panel2"
        '
        'PictureBox_Down
        '
        Me.PictureBox_Down.Location = New System.Drawing.Point(110, 20)
        Me.PictureBox_Down.Size = New System.Drawing.Size(70, 70)
        Me.PictureBox_Down.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_Down.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Down.Name = "PictureBox_Down"
        '
        'PictureBox_Go
        '
        Me.PictureBox_Go.Location = New System.Drawing.Point(200, 20)
        Me.PictureBox_Go.Size = New System.Drawing.Size(70, 70)
        Me.PictureBox_Go.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_Go.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Go.Name = "PictureBox_Go"
        '
        'PictureBox_Stop
        '
        Me.PictureBox_Stop.Location = New System.Drawing.Point(290, 20)
        Me.PictureBox_Stop.Size = New System.Drawing.Size(70, 70)
        Me.PictureBox_Stop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_Stop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Stop.Name = "PictureBox_Stop"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button_StopLive)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Height = 45
        Me.Panel3.Name = "Panel3"
        '
        'Panel_BorderTop
        '
        Me.Panel_BorderTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_BorderTop.Height = 5
        Me.Panel_BorderTop.Name = "Panel_BorderTop"
        '
        'Panel_BorderBottom
        '
        Me.Panel_BorderBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_BorderBottom.Height = 5
        Me.Panel_BorderBottom.Name = "Panel_BorderBottom"
        '
        'Panel_BorderLeft
        '
        Me.Panel_BorderLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_BorderLeft.Width = 5
        Me.Panel_BorderLeft.Name = "Panel_BorderLeft"
        '
        'Panel_BorderRight
        '
        Me.Panel_BorderRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_BorderRight.Width = 5
        Me.Panel_BorderRight.Name = "Panel_BorderRight"
        '
        'Panel_MasterMain
        '
        Me.Panel_MasterMain.Controls.Add(Me.PanelManager_Main)
        Me.Panel_MasterMain.Controls.Add(Me.Panel_BorderTop)
        Me.Panel_MasterMain.Controls.Add(Me.Panel_BorderBottom)
        Me.Panel_MasterMain.Controls.Add(Me.Panel_BorderLeft)
        Me.Panel_MasterMain.Controls.Add(Me.Panel_BorderRight)
        Me.Panel_MasterMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_MasterMain.Name = "Panel_MasterMain"
        '
        'Panel_IXSAVIOTestMode
        '
        Me.Panel_IXSAVIOTestMode.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_IXSAVIOTestMode.Width = 200
        Me.Panel_IXSAVIOTestMode.Name = "Panel_IXSAVIOTestMode"
        '
        'Label_IOSelected
        '
        Me.Label_IOSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_IOSelected.Text = "Select an option"
        Me.Label_IOSelected.ForeColor = System.Drawing.Color.Silver
        Me.Label_IOSelected.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_IOSelected.Name = "Label_IOSelected"
        '
        'Panel_HeaderAndUpload
        '
        Me.Panel_HeaderAndUpload.Controls.Add(Me.Label_IOSelected)
        Me.Panel_HeaderAndUpload.Controls.Add(Me.Button_Download_PreCheck)
        Me.Panel_HeaderAndUpload.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_HeaderAndUpload.Height = 45
        Me.Panel_HeaderAndUpload.Name = "Panel_HeaderAndUpload"
        '
        'Button_Download_PreCheck
        '
        Me.Button_Download_PreCheck.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button_Download_PreCheck.Width = 150
        Me.Button_Download_PreCheck.Text = "Update"
        Me.Button_Download_PreCheck.Name = "Button_Download_PreCheck"
        '
        'Panel_IOSelectorSub
        '
        Me.Panel_IOSelectorSub.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_IOSelectorSub.Width = 220
        Me.Panel_IOSelectorSub.Visible = False
        Me.Panel_IOSelectorSub.Name = "Panel_IOSelectorSub"
        '
        'Panel_SystemInfo
        '
        Me.Panel_SystemInfo.Controls.Add(Me.PictureBox1)
        Me.Panel_SystemInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_SystemInfo.Height = 300
        Me.Panel_SystemInfo.Name = "Panel_SystemInfo"
        '
        'Panel_InfoHeader
        '
        Me.Panel_InfoHeader.Controls.Add(Me.Label_IXSAVIOInfo)
        Me.Panel_InfoHeader.Controls.Add(Me.Label1)
        Me.Panel_InfoHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_InfoHeader.Height = 30
        Me.Panel_InfoHeader.Name = "Panel_InfoHeader"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label1.Width = 60
        Me.Label1.Name = "Label1"
        '
        'Label_IXSAVIOInfo
        '
        Me.Label_IXSAVIOInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_IXSAVIOInfo.Text = "IXSAVIO Panel"
        Me.Label_IXSAVIOInfo.ForeColor = System.Drawing.Color.Silver
        Me.Label_IXSAVIOInfo.Name = "Label_IXSAVIOInfo"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel_SystemInfo)
        Me.Panel4.Controls.Add(Me.PanelResetButton)
        Me.Panel4.Controls.Add(Me.RichTextBox_LCD)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.Panel_InfoHeader)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Width = 330
        Me.Panel4.Name = "Panel4"
        '
        'PanelResetButton
        '
        Me.PanelResetButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelResetButton.Height = 5
        Me.PanelResetButton.Name = "PanelResetButton"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Button_UpdateSchedule)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 45
        Me.Panel1.Name = "Panel1"
        '
        'Button_UpdateSchedule
        '
        Me.Button_UpdateSchedule.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button_UpdateSchedule.Width = 200
        Me.Button_UpdateSchedule.Text = "Update Schedule"
        Me.Button_UpdateSchedule.Name = "Button_UpdateSchedule"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Text = "Schedule"
        Me.Label2.ForeColor = System.Drawing.Color.Silver
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Name = "Label2"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Height = 40
        Me.Panel5.Name = "Panel5"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Panel8)
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Height = 45
        Me.Panel6.Name = "Panel6"
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Text = ""
        Me.Label4.ForeColor = System.Drawing.Color.Silver
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Name = "Label4"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Button_ReadMeNext)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Width = 150
        Me.Panel7.Name = "Panel7"
        '
        'Button_ReadMeNext
        '
        Me.Button_ReadMeNext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_ReadMeNext.Text = "Next"
        Me.Button_ReadMeNext.Name = "Button_ReadMeNext"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Button_ReadmePrev)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Width = 150
        Me.Panel8.Name = "Panel8"
        '
        'Button_ReadmePrev
        '
        Me.Button_ReadmePrev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_ReadmePrev.Text = "Prev"
        Me.Button_ReadmePrev.Name = "Button_ReadmePrev"
        '
        'ManagedPanel_Diagnostic
        '
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel18)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel19)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel20)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel21)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel22)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel23)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel24)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel25)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel26)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel27)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel17)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel16)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel15)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel14)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.DataGridView_FirmwareFile)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel13)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel12)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Label_RTUFirmwareStatus)
        Me.ManagedPanel_Diagnostic.Controls.Add(Me.Panel11)
        Me.ManagedPanel_Diagnostic.Name = "ManagedPanel_Diagnostic"
        '
        'AxAcroPDF1
        '
        Me.AxAcroPDF1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxAcroPDF1.ForeColor = System.Drawing.Color.Silver
        Me.AxAcroPDF1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AxAcroPDF1.Name = "AxAcroPDF1"
        '
        'ManagedPanel_ADCCalculator
        '
        Me.ManagedPanel_ADCCalculator.Controls.Add(Me.DataGridView_ADC)
        Me.ManagedPanel_ADCCalculator.Controls.Add(Me.Label3)
        Me.ManagedPanel_ADCCalculator.Controls.Add(Me.Panel9)
        Me.ManagedPanel_ADCCalculator.Name = "ManagedPanel_ADCCalculator"
        '
        'DataGridView_ADC
        '
        Me.DataGridView_ADC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_ADC.AllowUserToAddRows = False
        Me.DataGridView_ADC.RowHeadersVisible = False
        Me.DataGridView_ADC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.DataGridView_ADC.Name = "DataGridView_ADC"
        AddHandler Me.DataGridView_ADC.RowsAdded, AddressOf DataGridViewCellReplacement.KeepCellsInPlace
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Button_ADCCalculate)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel9.Height = 45
        Me.Panel9.Name = "Panel9"
        '
        'Button_ADCCalculate
        '
        Me.Button_ADCCalculate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_ADCCalculate.Text = "Calculate"
        Me.Button_ADCCalculate.Name = "Button_ADCCalculate"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Height = 40
        Me.Label3.Text = "ADC Calculator"
        Me.Label3.ForeColor = System.Drawing.Color.Silver
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Name = "Label3"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Description"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "(Units)"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Value"
        Me.Column4.Name = "Column4"
        '
        'ManagedPanel1_ANALOGUEEMULATOR
        '
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.LabelAI1)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.TrackBar1)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.LabelAI2)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.TrackBar2)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.LabelAI3)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.TrackBar3)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.LabelAI4)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.TrackBar4)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.LabelAI5)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.TrackBar5)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.LabelAI6)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.TrackBar6)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.Panel10)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.Label_AIHeader)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Controls.Add(Me.Button_TXAnalogues)
        Me.ManagedPanel1_ANALOGUEEMULATOR.Name = "ManagedPanel1_ANALOGUEEMULATOR"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(250, 85)
        Me.TrackBar1.Size = New System.Drawing.Size(400, 45)
        Me.TrackBar1.Maximum = 1023
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar1.Name = "TrackBar1"
        '
        'Button_TXAnalogues
        '
        Me.Button_TXAnalogues.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button_TXAnalogues.Height = 45
        Me.Button_TXAnalogues.Text = "Start Transmitting"
        Me.Button_TXAnalogues.Name = "Button_TXAnalogues"
        '
        'LabelAI6
        '
        Me.LabelAI6.Location = New System.Drawing.Point(20, 390)
        Me.LabelAI6.Size = New System.Drawing.Size(220, 30)
        Me.LabelAI6.Text = "Analogue 6 Value: 0"
        Me.LabelAI6.Name = "LabelAI6"
        '
        'TrackBar6
        '
        Me.TrackBar6.Location = New System.Drawing.Point(250, 385)
        Me.TrackBar6.Size = New System.Drawing.Size(400, 45)
        Me.TrackBar6.Maximum = 1023
        Me.TrackBar6.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar6.Name = "TrackBar6"
        '
        'LabelAI5
        '
        Me.LabelAI5.Location = New System.Drawing.Point(20, 330)
        Me.LabelAI5.Size = New System.Drawing.Size(220, 30)
        Me.LabelAI5.Text = "Analogue 5 Value: 0"
        Me.LabelAI5.Name = "LabelAI5"
        '
        'TrackBar5
        '
        Me.TrackBar5.Location = New System.Drawing.Point(250, 325)
        Me.TrackBar5.Size = New System.Drawing.Size(400, 45)
        Me.TrackBar5.Maximum = 1023
        Me.TrackBar5.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar5.Name = "TrackBar5"
        '
        'LabelAI4
        '
        Me.LabelAI4.Location = New System.Drawing.Point(20, 270)
        Me.LabelAI4.Size = New System.Drawing.Size(220, 30)
        Me.LabelAI4.Text = "Analogue 4 Value: 0"
        Me.LabelAI4.Name = "LabelAI4"
        '
        'TrackBar4
        '
        Me.TrackBar4.Location = New System.Drawing.Point(250, 265)
        Me.TrackBar4.Size = New System.Drawing.Size(400, 45)
        Me.TrackBar4.Maximum = 1023
        Me.TrackBar4.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar4.Name = "TrackBar4"
        '
        'LabelAI3
        '
        Me.LabelAI3.Location = New System.Drawing.Point(20, 210)
        Me.LabelAI3.Size = New System.Drawing.Size(220, 30)
        Me.LabelAI3.Text = "Analogue 3 Value: 0"
        Me.LabelAI3.Name = "LabelAI3"
        '
        'TrackBar3
        '
        Me.TrackBar3.Location = New System.Drawing.Point(250, 205)
        Me.TrackBar3.Size = New System.Drawing.Size(400, 45)
        Me.TrackBar3.Maximum = 1023
        Me.TrackBar3.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar3.Name = "TrackBar3"
        '
        'LabelAI2
        '
        Me.LabelAI2.Location = New System.Drawing.Point(20, 150)
        Me.LabelAI2.Size = New System.Drawing.Size(220, 30)
        Me.LabelAI2.Text = "Analogue 2 Value: 0"
        Me.LabelAI2.Name = "LabelAI2"
        '
        'TrackBar2
        '
        Me.TrackBar2.Location = New System.Drawing.Point(250, 145)
        Me.TrackBar2.Size = New System.Drawing.Size(400, 45)
        Me.TrackBar2.Maximum = 1023
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar2.Name = "TrackBar2"
        '
        'LabelAI1
        '
        Me.LabelAI1.Location = New System.Drawing.Point(20, 90)
        Me.LabelAI1.Size = New System.Drawing.Size(220, 30)
        Me.LabelAI1.Text = "Analogue 1 Value: 0"
        Me.LabelAI1.Name = "LabelAI1"
        '
        'Timer_TXSimulated
        '
        Me.Timer_TXSimulated.Interval = 1000
        Me.Timer_TXSimulated.Enabled = False
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.LabelDIHeader)
        Me.Panel10.Controls.Add(Me.CheckBox1)
        Me.Panel10.Controls.Add(Me.CheckBox2)
        Me.Panel10.Controls.Add(Me.CheckBox3)
        Me.Panel10.Controls.Add(Me.CheckBox4)
        Me.Panel10.Controls.Add(Me.CheckBox5)
        Me.Panel10.Location = New System.Drawing.Point(680, 40)
        Me.Panel10.Size = New System.Drawing.Size(200, 240)
        Me.Panel10.Name = "Panel10"
        '
        'LabelDIHeader
        '
        Me.LabelDIHeader.Location = New System.Drawing.Point(0, 0)
        Me.LabelDIHeader.Size = New System.Drawing.Size(200, 30)
        Me.LabelDIHeader.Text = "Digital Inputs"
        Me.LabelDIHeader.Name = "LabelDIHeader"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(10, 200)
        Me.CheckBox5.Size = New System.Drawing.Size(180, 30)
        Me.CheckBox5.Text = "Digital 5"
        Me.CheckBox5.Name = "CheckBox5"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(10, 160)
        Me.CheckBox4.Size = New System.Drawing.Size(180, 30)
        Me.CheckBox4.Text = "Digital 4"
        Me.CheckBox4.Name = "CheckBox4"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(10, 120)
        Me.CheckBox3.Size = New System.Drawing.Size(180, 30)
        Me.CheckBox3.Text = "Digital 3"
        Me.CheckBox3.Name = "CheckBox3"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(10, 80)
        Me.CheckBox2.Size = New System.Drawing.Size(180, 30)
        Me.CheckBox2.Text = "Digital 2"
        Me.CheckBox2.Name = "CheckBox2"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(10, 40)
        Me.CheckBox1.Size = New System.Drawing.Size(180, 30)
        Me.CheckBox1.Text = "Digital 1"
        Me.CheckBox1.Name = "CheckBox1"
        '
        'Label_AIHeader
        '
        Me.Label_AIHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label_AIHeader.Height = 40
        Me.Label_AIHeader.Text = "Analogue Inputs"
        Me.Label_AIHeader.ForeColor = System.Drawing.Color.Silver
        Me.Label_AIHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_AIHeader.Name = "Label_AIHeader"
        '
        'Column1
        '
        Me.Column1.HeaderText = "Address"
        Me.Column1.Name = "Column1"
        '
        'ManagedPanel_NoConnection
        '
        Me.ManagedPanel_NoConnection.Controls.Add(Me.PictureBox2)
        Me.ManagedPanel_NoConnection.Name = "ManagedPanel_NoConnection"
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.Name = "PictureBox2"
        '
        'Button_StopLive
        '
        Me.Button_StopLive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_StopLive.Text = "Stop Live"
        Me.Button_StopLive.Name = "Button_StopLive"
        '
        'ManagedPanel_FirmwareVersion
        '
        Me.ManagedPanel_FirmwareVersion.Visible = False
        Me.ManagedPanel_FirmwareVersion.Name = "ManagedPanel_FirmwareVersion"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Setting"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Help"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Label11)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Height = 40
        Me.Panel11.Name = "Panel11"
        '
        'Label11
        '
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Text = "Firmware Update"
        Me.Label11.ForeColor = System.Drawing.Color.Silver
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Name = "Label11"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Label12)
        Me.Panel12.Controls.Add(Me.Button_FirmwareHelp)
        Me.Panel12.Controls.Add(Me.Button_SelectFirmware)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Height = 45
        Me.Panel12.Name = "Panel12"
        '
        'Button_SelectFirmware
        '
        Me.Button_SelectFirmware.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button_SelectFirmware.Width = 150
        Me.Button_SelectFirmware.Text = "Select"
        Me.Button_SelectFirmware.Name = "Button_SelectFirmware"
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Text = "Select File"
        Me.Label12.ForeColor = System.Drawing.Color.Silver
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Name = "Label12"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.Label_FirmwareFile)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Height = 35
        Me.Panel13.Name = "Panel13"
        '
        'Label_FirmwareFile
        '
        Me.Label_FirmwareFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_FirmwareFile.Text = "No File Selected"
        Me.Label_FirmwareFile.ForeColor = System.Drawing.Color.Silver
        Me.Label_FirmwareFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_FirmwareFile.Name = "Label_FirmwareFile"
        '
        'DataGridView_FirmwareFile
        '
        Me.DataGridView_FirmwareFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_FirmwareFile.AllowUserToAddRows = False
        Me.DataGridView_FirmwareFile.RowHeadersVisible = False
        Me.DataGridView_FirmwareFile.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.CheckResult})
        Me.DataGridView_FirmwareFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.DataGridView_FirmwareFile.Height = 180
        Me.DataGridView_FirmwareFile.Name = "DataGridView_FirmwareFile"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.Label5)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.Height = 30
        Me.Panel15.Name = "Panel15"
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.ProgressBar1)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Height = 30
        Me.Panel14.Name = "Panel14"
        '
        'Label_RTUFirmwareStatus
        '
        Me.Label_RTUFirmwareStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label_RTUFirmwareStatus.Height = 60
        Me.Label_RTUFirmwareStatus.Text = ""
        Me.Label_RTUFirmwareStatus.ForeColor = System.Drawing.Color.Silver
        Me.Label_RTUFirmwareStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_RTUFirmwareStatus.Name = "Label_RTUFirmwareStatus"
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.Button_Cancel)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Height = 45
        Me.Panel17.Name = "Panel17"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.Button_Start)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.Height = 45
        Me.Panel16.Name = "Panel16"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.Name = "Button_Cancel"
        '
        'Button_Start
        '
        Me.Button_Start.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Start.Text = "Start"
        Me.Button_Start.Name = "Button_Start"
        '
        'Panel21
        '
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel21.Height = 2
        Me.Panel21.Name = "Panel21"
        '
        'Panel20
        '
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel20.Height = 2
        Me.Panel20.Name = "Panel20"
        '
        'Panel19
        '
        Me.Panel19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel19.Height = 2
        Me.Panel19.Name = "Panel19"
        '
        'Panel18
        '
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel18.Height = 2
        Me.Panel18.Name = "Panel18"
        '
        'Panel22
        '
        Me.Panel22.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel22.Height = 2
        Me.Panel22.Name = "Panel22"
        '
        'Panel24
        '
        Me.Panel24.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel24.Height = 2
        Me.Panel24.Name = "Panel24"
        '
        'Panel23
        '
        Me.Panel23.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel23.Height = 2
        Me.Panel23.Name = "Panel23"
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Text = ""
        Me.Label5.ForeColor = System.Drawing.Color.Silver
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Name = "Label5"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.HeaderText = "#"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.HeaderText = "Check"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'CheckResult
        '
        Me.CheckResult.HeaderText = ""
        Me.CheckResult.Name = "CheckResult"
        '
        'Button_FirmwareHelp
        '
        Me.Button_FirmwareHelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button_FirmwareHelp.Width = 150
        Me.Button_FirmwareHelp.Text = "Help"
        Me.Button_FirmwareHelp.Name = "Button_FirmwareHelp"
        '
        'Panel25
        '
        Me.Panel25.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel25.Height = 2
        Me.Panel25.Name = "Panel25"
        '
        'Panel27
        '
        Me.Panel27.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel27.Height = 2
        Me.Panel27.Name = "Panel27"
        '
        'Panel26
        '
        Me.Panel26.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel26.Height = 2
        Me.Panel26.Name = "Panel26"
        '
        'ManagedPanel_Kapture
        '
        Me.ManagedPanel_Kapture.Controls.Add(Me.DataGridView_Kapture)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_KapturePrevNext)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Label_KapturePageInfo)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_Kaputure_ReadAllRecords)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_KaptureRequestReadButton)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_KaptureReadRecords)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel29)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_Kapture_Write)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_Kapture_ReadByte)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_Kapture_ReadBytes)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_KS1)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_KS2)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_KS3)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel30)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel32)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel33)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel37)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel38)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel39)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel40)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel42)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel43)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel44)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel45)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel46)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel47)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel48)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel49)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel50)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_Kapture_DeviceID)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel_RefreshKaptureRecords)
        Me.ManagedPanel_Kapture.Controls.Add(Me.Panel28)
        Me.ManagedPanel_Kapture.Name = "ManagedPanel_Kapture"
        '
        'Button_EraseEE
        '
        Me.Button_EraseEE.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button_EraseEE.Width = 80
        Me.Button_EraseEE.Text = "Erase"
        Me.Button_EraseEE.Name = "Button_EraseEE"
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label9.Width = 60
        Me.Label9.Text = "Value"
        Me.Label9.ForeColor = System.Drawing.Color.Silver
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Name = "Label9"
        '
        'TextBox2
        '
        Me.TextBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.TextBox2.Width = 60
        Me.TextBox2.Name = "TextBox2"
        '
        'Button_WriteEE
        '
        Me.Button_WriteEE.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button_WriteEE.Width = 80
        Me.Button_WriteEE.Text = "Write"
        Me.Button_WriteEE.Name = "Button_WriteEE"
        '
        'TextBox_EEPROMReadResult
        '
        Me.TextBox_EEPROMReadResult.Dock = System.Windows.Forms.DockStyle.Left
        Me.TextBox_EEPROMReadResult.Width = 80
        Me.TextBox_EEPROMReadResult.Name = "TextBox_EEPROMReadResult"
        '
        'TextBox_EEPROMAddress
        '
        Me.TextBox_EEPROMAddress.Dock = System.Windows.Forms.DockStyle.Left
        Me.TextBox_EEPROMAddress.Width = 100
        Me.TextBox_EEPROMAddress.Name = "TextBox_EEPROMAddress"
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label6.Width = 80
        Me.Label6.Text = "Address"
        Me.Label6.ForeColor = System.Drawing.Color.Silver
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Name = "Label6"
        '
        'Button_ReadEE
        '
        Me.Button_ReadEE.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button_ReadEE.Width = 80
        Me.Button_ReadEE.Text = "Read"
        Me.Button_ReadEE.Name = "Button_ReadEE"
        '
        'Button_Kapture_AllbytesStart
        '
        Me.Button_Kapture_AllbytesStart.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button_Kapture_AllbytesStart.Width = 80
        Me.Button_Kapture_AllbytesStart.Text = "Start"
        Me.Button_Kapture_AllbytesStart.Name = "Button_Kapture_AllbytesStart"
        '
        'Button_GetEEPROMDeviceID
        '
        Me.Button_GetEEPROMDeviceID.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button_GetEEPROMDeviceID.Width = 150
        Me.Button_GetEEPROMDeviceID.Text = "Device ID"
        Me.Button_GetEEPROMDeviceID.Name = "Button_GetEEPROMDeviceID"
        '
        'Timer_EEPROM
        '
        Me.Timer_EEPROM.Interval = 100
        Me.Timer_EEPROM.Enabled = False
        '
        'Button_Kapture_AllbytesStop
        '
        Me.Button_Kapture_AllbytesStop.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button_Kapture_AllbytesStop.Width = 80
        Me.Button_Kapture_AllbytesStop.Text = "Stop"
        Me.Button_Kapture_AllbytesStop.Name = "Button_Kapture_AllbytesStop"
        '
        'Button_KaptureRecordRange
        '
        Me.Button_KaptureRecordRange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_KaptureRecordRange.Text = "Read Records"
        Me.Button_KaptureRecordRange.Name = "Button_KaptureRecordRange"
        '
        'Panel_Kapture_ReadBytes
        '
        Me.Panel_Kapture_ReadBytes.Controls.Add(Me.TextBox_EEPROMReadResult)
        Me.Panel_Kapture_ReadBytes.Controls.Add(Me.Button_ReadEE)
        Me.Panel_Kapture_ReadBytes.Controls.Add(Me.TextBox_EEPROMAddress)
        Me.Panel_Kapture_ReadBytes.Controls.Add(Me.Label6)
        Me.Panel_Kapture_ReadBytes.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Kapture_ReadBytes.Height = 30
        Me.Panel_Kapture_ReadBytes.Name = "Panel_Kapture_ReadBytes"
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label10.Width = 80
        Me.Label10.Text = "Record"
        Me.Label10.ForeColor = System.Drawing.Color.Silver
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Name = "Label10"
        '
        'Panel_Kapture_DeviceID
        '
        Me.Panel_Kapture_DeviceID.Controls.Add(Me.Label_DeviceID)
        Me.Panel_Kapture_DeviceID.Controls.Add(Me.PB_DeviceID)
        Me.Panel_Kapture_DeviceID.Controls.Add(Me.Label13)
        Me.Panel_Kapture_DeviceID.Controls.Add(Me.Button_GetEEPROMDeviceID)
        Me.Panel_Kapture_DeviceID.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Kapture_DeviceID.Height = 35
        Me.Panel_Kapture_DeviceID.Name = "Panel_Kapture_DeviceID"
        '
        'Label13
        '
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label13.Width = 100
        Me.Label13.Text = "Device ID"
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label13.Name = "Label13"
        '
        'Panel_Kapture_ReadByte
        '
        Me.Panel_Kapture_ReadByte.Controls.Add(Me.Label15)
        Me.Panel_Kapture_ReadByte.Controls.Add(Me.Label14)
        Me.Panel_Kapture_ReadByte.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Kapture_ReadByte.Height = 30
        Me.Panel_Kapture_ReadByte.Name = "Panel_Kapture_ReadByte"
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Text = ""
        Me.Label15.ForeColor = System.Drawing.Color.Silver
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Name = "Label15"
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label14.Width = 100
        Me.Label14.Text = "Read Byte"
        Me.Label14.ForeColor = System.Drawing.Color.Silver
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label14.Name = "Label14"
        '
        'Panel_Kapture_Write
        '
        Me.Panel_Kapture_Write.Controls.Add(Me.Button_WriteEE)
        Me.Panel_Kapture_Write.Controls.Add(Me.TextBox2)
        Me.Panel_Kapture_Write.Controls.Add(Me.Label9)
        Me.Panel_Kapture_Write.Controls.Add(Me.TextBox_EEPROMAddressWrite)
        Me.Panel_Kapture_Write.Controls.Add(Me.Label8)
        Me.Panel_Kapture_Write.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Kapture_Write.Height = 30
        Me.Panel_Kapture_Write.Name = "Panel_Kapture_Write"
        '
        'TextBox_EEPROMAddressWrite
        '
        Me.TextBox_EEPROMAddressWrite.Dock = System.Windows.Forms.DockStyle.Left
        Me.TextBox_EEPROMAddressWrite.Width = 100
        Me.TextBox_EEPROMAddressWrite.Name = "TextBox_EEPROMAddressWrite"
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label8.Width = 80
        Me.Label8.Text = "Address"
        Me.Label8.ForeColor = System.Drawing.Color.Silver
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Name = "Label8"
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TextBox1.Width = 120
        Me.TextBox1.Name = "TextBox1"
        '
        'Label16
        '
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label16.Width = 80
        Me.Label16.Text = "Count"
        Me.Label16.ForeColor = System.Drawing.Color.Silver
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label16.Name = "Label16"
        '
        'Panel_KaptureReadRecords
        '
        Me.Panel_KaptureReadRecords.Controls.Add(Me.TextBox3)
        Me.Panel_KaptureReadRecords.Controls.Add(Me.Label16)
        Me.Panel_KaptureReadRecords.Controls.Add(Me.TextBox1)
        Me.Panel_KaptureReadRecords.Controls.Add(Me.Label10)
        Me.Panel_KaptureReadRecords.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_KaptureReadRecords.Height = 35
        Me.Panel_KaptureReadRecords.Name = "Panel_KaptureReadRecords"
        '
        'Panel_Kaputure_ReadAllRecords
        '
        Me.Panel_Kaputure_ReadAllRecords.Controls.Add(Me.ProgressBar2)
        Me.Panel_Kaputure_ReadAllRecords.Controls.Add(Me.Label17)
        Me.Panel_Kaputure_ReadAllRecords.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Kaputure_ReadAllRecords.Height = 60
        Me.Panel_Kaputure_ReadAllRecords.Name = "Panel_Kaputure_ReadAllRecords"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ProgressBar2.Height = 25
        Me.ProgressBar2.Name = "ProgressBar2"
        '
        'DataGridView_Kapture
        '
        Me.DataGridView_Kapture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_Kapture.AllowUserToAddRows = True
        Me.DataGridView_Kapture.RowHeadersVisible = False
        Me.DataGridView_Kapture.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DateColumn, Me.TimeColumn, Me.Parameter, Me.Column4})
        Me.DataGridView_Kapture.ReadOnly = True
        Me.DataGridView_Kapture.Name = "DataGridView_Kapture"
        '
        'Panel_KapturePrevNext
        '
        Me.Panel_KapturePrevNext.Controls.Add(Me.Panel35)
        Me.Panel_KapturePrevNext.Controls.Add(Me.Panel36)
        Me.Panel_KapturePrevNext.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_KapturePrevNext.Height = 45
        Me.Panel_KapturePrevNext.Name = "Panel_KapturePrevNext"
        '
        'Panel36
        '
        Me.Panel36.Controls.Add(Me.Button_Kapture_Next)
        Me.Panel36.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel36.Width = 150
        Me.Panel36.Name = "Panel36"
        '
        'Button_Kapture_Next
        '
        Me.Button_Kapture_Next.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Kapture_Next.Text = "Next"
        Me.Button_Kapture_Next.Name = "Button_Kapture_Next"
        '
        'Panel35
        '
        Me.Panel35.Controls.Add(Me.Button_Kapture_Prev)
        Me.Panel35.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel35.Width = 150
        Me.Panel35.Name = "Panel35"
        '
        'Button_Kapture_Prev
        '
        Me.Button_Kapture_Prev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Kapture_Prev.Text = "Prev"
        Me.Button_Kapture_Prev.Name = "Button_Kapture_Prev"
        '
        'Label_DeviceID
        '
        Me.Label_DeviceID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_DeviceID.Text = ""
        Me.Label_DeviceID.ForeColor = System.Drawing.Color.Silver
        Me.Label_DeviceID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_DeviceID.Name = "Label_DeviceID"
        '
        'Panel28
        '
        Me.Panel28.Controls.Add(Me.Label_KaptureCount)
        Me.Panel28.Controls.Add(Me.PictureBox3)
        Me.Panel28.Controls.Add(Me.Label18)
        Me.Panel28.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel28.Height = 50
        Me.Panel28.Name = "Panel28"
        '
        'Label18
        '
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label18.Width = 100
        Me.Label18.Text = "Kapture"
        Me.Label18.ForeColor = System.Drawing.Color.Silver
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Name = "Label18"
        '
        'PictureBox3
        '
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox3.Width = 30
        Me.PictureBox3.Name = "PictureBox3"
        '
        'Label19
        '
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Text = "Record Count"
        Me.Label19.ForeColor = System.Drawing.Color.Silver
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label19.Name = "Label19"
        '
        'Panel29
        '
        Me.Panel29.Controls.Add(Me.Button_KaptureDummy)
        Me.Panel29.Controls.Add(Me.Button_Kapture_AllbytesStop)
        Me.Panel29.Controls.Add(Me.Button_Kapture_AllbytesStart)
        Me.Panel29.Controls.Add(Me.Button_EraseEE)
        Me.Panel29.Controls.Add(Me.Label20)
        Me.Panel29.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel29.Height = 30
        Me.Panel29.Name = "Panel29"
        '
        'Label20
        '
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label20.Width = 80
        Me.Label20.Text = "Memory"
        Me.Label20.ForeColor = System.Drawing.Color.Silver
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label20.Name = "Label20"
        '
        'Button_KaptureDummy
        '
        Me.Button_KaptureDummy.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button_KaptureDummy.Width = 80
        Me.Button_KaptureDummy.Text = "Dummy"
        Me.Button_KaptureDummy.Name = "Button_KaptureDummy"
        '
        'Value
        '
        Me.Value.HeaderText = "Value"
        Me.Value.Name = "Value"
        '
        'Label_KaptureCount
        '
        Me.Label_KaptureCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_KaptureCount.Text = "Reading Records"
        Me.Label_KaptureCount.ForeColor = System.Drawing.Color.Silver
        Me.Label_KaptureCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_KaptureCount.Name = "Label_KaptureCount"
        '
        'Label17
        '
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label17.Height = 25
        Me.Label17.Text = ""
        Me.Label17.ForeColor = System.Drawing.Color.Silver
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Name = "Label17"
        '
        'TextBox3
        '
        Me.TextBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.TextBox3.Width = 80
        Me.TextBox3.Name = "TextBox3"
        '
        'Button_KaptureGetCount
        '
        Me.Button_KaptureGetCount.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button_KaptureGetCount.Width = 150
        Me.Button_KaptureGetCount.Text = "Refresh"
        Me.Button_KaptureGetCount.Name = "Button_KaptureGetCount"
        '
        'Panel30
        '
        Me.Panel30.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel30.Height = 2
        Me.Panel30.Name = "Panel30"
        '
        'Panel_RefreshKaptureRecords
        '
        Me.Panel_RefreshKaptureRecords.Controls.Add(Me.Label19)
        Me.Panel_RefreshKaptureRecords.Controls.Add(Me.Button_KaptureGetCount)
        Me.Panel_RefreshKaptureRecords.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_RefreshKaptureRecords.Height = 35
        Me.Panel_RefreshKaptureRecords.Name = "Panel_RefreshKaptureRecords"
        '
        'Panel32
        '
        Me.Panel32.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel32.Height = 2
        Me.Panel32.Name = "Panel32"
        '
        'Panel37
        '
        Me.Panel37.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel37.Height = 2
        Me.Panel37.Name = "Panel37"
        '
        'Panel33
        '
        Me.Panel33.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel33.Height = 2
        Me.Panel33.Name = "Panel33"
        '
        'Panel39
        '
        Me.Panel39.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel39.Height = 2
        Me.Panel39.Name = "Panel39"
        '
        'Panel38
        '
        Me.Panel38.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel38.Height = 2
        Me.Panel38.Name = "Panel38"
        '
        'PB_DeviceID
        '
        Me.PB_DeviceID.Dock = System.Windows.Forms.DockStyle.Left
        Me.PB_DeviceID.Width = 30
        Me.PB_DeviceID.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_DeviceID.Name = "PB_DeviceID"
        '
        'Panel_KS1
        '
        Me.Panel_KS1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_KS1.Height = 2
        Me.Panel_KS1.Name = "Panel_KS1"
        '
        'Panel_KS2
        '
        Me.Panel_KS2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_KS2.Height = 2
        Me.Panel_KS2.Name = "Panel_KS2"
        '
        'Panel_KaptureRequestReadButton
        '
        Me.Panel_KaptureRequestReadButton.Controls.Add(Me.Button_KaptureRecordRange)
        Me.Panel_KaptureRequestReadButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_KaptureRequestReadButton.Height = 40
        Me.Panel_KaptureRequestReadButton.Name = "Panel_KaptureRequestReadButton"
        '
        'Panel40
        '
        Me.Panel40.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel40.Height = 2
        Me.Panel40.Name = "Panel40"
        '
        'Panel_KS3
        '
        Me.Panel_KS3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_KS3.Height = 2
        Me.Panel_KS3.Name = "Panel_KS3"
        '
        'Panel45
        '
        Me.Panel45.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel45.Height = 2
        Me.Panel45.Name = "Panel45"
        '
        'Panel44
        '
        Me.Panel44.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel44.Height = 2
        Me.Panel44.Name = "Panel44"
        '
        'Panel43
        '
        Me.Panel43.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel43.Height = 2
        Me.Panel43.Name = "Panel43"
        '
        'Panel42
        '
        Me.Panel42.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel42.Height = 2
        Me.Panel42.Name = "Panel42"
        '
        'Panel46
        '
        Me.Panel46.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel46.Height = 2
        Me.Panel46.Name = "Panel46"
        '
        'Panel50
        '
        Me.Panel50.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel50.Height = 2
        Me.Panel50.Name = "Panel50"
        '
        'Panel49
        '
        Me.Panel49.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel49.Height = 2
        Me.Panel49.Name = "Panel49"
        '
        'Panel48
        '
        Me.Panel48.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel48.Height = 2
        Me.Panel48.Name = "Panel48"
        '
        'Panel47
        '
        Me.Panel47.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel47.Height = 2
        Me.Panel47.Name = "Panel47"
        '
        'DateColumn
        '
        Me.DateColumn.HeaderText = "Date"
        Me.DateColumn.Name = "DateColumn"
        '
        'TimeColumn
        '
        Me.TimeColumn.HeaderText = "Time"
        Me.TimeColumn.Name = "TimeColumn"
        '
        'Parameter
        '
        Me.Parameter.HeaderText = "Parameter"
        Me.Parameter.Name = "Parameter"
        '
        'Label_KapturePageInfo
        '
        Me.Label_KapturePageInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label_KapturePageInfo.Height = 30
        Me.Label_KapturePageInfo.Text = ""
        Me.Label_KapturePageInfo.ForeColor = System.Drawing.Color.Silver
        Me.Label_KapturePageInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_KapturePageInfo.Name = "Label_KapturePageInfo"
        '
        'Schedule_SlotID
        '
        Me.Schedule_SlotID.HeaderText = "Timer"
        Me.Schedule_SlotID.ReadOnly = True
        Me.Schedule_SlotID.Name = "Schedule_SlotID"
        '
        'Schedule_RunDays
        '
        Me.Schedule_RunDays.HeaderText = "Run Days"
        Me.Schedule_RunDays.CellTemplate = New DataGridViewChangedOnlyComboBoxCell()
        Me.Schedule_RunDays.Items.AddRange(New Object() {"Off", "M------", "-T-----", "--W----", "---T---", "----F--", "-----S-", "------S", "MTWTF--", "-----SS", "MTWTFSS", "M-W-F--"})
        Me.Schedule_RunDays.Name = "Schedule_RunDays"
        '
        'Schedule_StartTime
        '
        Me.Schedule_StartTime.HeaderText = "Start Time"
        Me.Schedule_StartTime.CellTemplate = New DataGridViewChangedOnlyTextBoxCell()
        Me.Schedule_StartTime.Name = "Schedule_StartTime"
        '
        'Schedule_RunTime
        '
        Me.Schedule_RunTime.HeaderText = "Run Time"
        Me.Schedule_RunTime.CellTemplate = New DataGridViewChangedOnlyTextBoxCell()
        Me.Schedule_RunTime.Name = "Schedule_RunTime"
        '
        'Column5
        '
        Me.Column5.HeaderText = "Tank"
        Me.Column5.Items.AddRange(New Object() {"Not Set", "1", "2", "3", "4"})
        Me.Column5.Name = "Column5"
        '
        'EARLForIXSAVIO
        '
        Me.Controls.Add(Me.Panel_MasterMain)
        Me.Controls.Add(Me.Panel_IOSelectorSub)
        Me.Controls.Add(Me.Panel_IXSAVIOTestMode)
        Me.Controls.Add(Me.PanelSubMenuBorder)
        Me.Controls.Add(Me.PanelSubMenuApp)
        Me.Controls.Add(Me.Panel1_SideBarApp)
        Me.Controls.Add(Me.Panel4)
        Me.ClientSize = New System.Drawing.Size(1560, 900)
        Me.Name = "EARLForIXSAVIO"
        Me.Text = "EARL for IXSAVIO"
        CType(Me.DataGridView_Setting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_EventLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_Schedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_ADC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_FirmwareFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_Kapture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LoadIXSAVIOImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox_LCD As System.Windows.Forms.RichTextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer_10ms As System.Windows.Forms.Timer
    Friend WithEvents Panel1_SideBarApp As System.Windows.Forms.Panel
    Friend WithEvents PanelManager_Main As Controls.PanelManager
    Friend WithEvents ManagedPanel_RTU As Controls.ManagedPanel
    Friend WithEvents ManagedPanel_Schedule As Controls.ManagedPanel
    Friend WithEvents ManagedPanel_Settings As Controls.ManagedPanel
    Friend WithEvents DataGridView_Setting As System.Windows.Forms.DataGridView
    Friend WithEvents ManagedPanel_Events As Controls.ManagedPanel
    Friend WithEvents DataGridView_EventLog As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView_Schedule As System.Windows.Forms.DataGridView
    Friend WithEvents ManagedPanel_ReadMe As Controls.ManagedPanel
    Friend WithEvents PanelSubMenuApp As System.Windows.Forms.Panel
    Friend WithEvents PanelSubMenuBorder As System.Windows.Forms.Panel
    Friend WithEvents Timer_1s As System.Windows.Forms.Timer
    Friend WithEvents Event_TimeIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Event_Date As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Event_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Event_EventID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Event_EventDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Event_EventValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PictureBox_Up As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox_Down As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_Go As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_Stop As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel_BorderTop As System.Windows.Forms.Panel
    Friend WithEvents Panel_BorderBottom As System.Windows.Forms.Panel
    Friend WithEvents Panel_BorderLeft As System.Windows.Forms.Panel
    Friend WithEvents Panel_BorderRight As System.Windows.Forms.Panel
    Friend WithEvents Panel_MasterMain As System.Windows.Forms.Panel
    Friend WithEvents Panel_IXSAVIOTestMode As System.Windows.Forms.Panel
    Friend WithEvents Label_IOSelected As System.Windows.Forms.Label
    Friend WithEvents Panel_HeaderAndUpload As System.Windows.Forms.Panel
    Friend WithEvents Button_Download_PreCheck As System.Windows.Forms.Button
    Friend WithEvents Panel_IOSelectorSub As System.Windows.Forms.Panel
    Friend WithEvents Panel_SystemInfo As System.Windows.Forms.Panel
    Friend WithEvents Panel_InfoHeader As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label_IXSAVIOInfo As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PanelResetButton As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_UpdateSchedule As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Button_ReadMeNext As System.Windows.Forms.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Button_ReadmePrev As System.Windows.Forms.Button
    Friend WithEvents ManagedPanel_Diagnostic As Controls.ManagedPanel
    Friend WithEvents AxAcroPDF1 As AxAcroPDFLib.AxAcroPDF
    Friend WithEvents ManagedPanel_ADCCalculator As Controls.ManagedPanel
    Friend WithEvents DataGridView_ADC As DataGridView
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Button_ADCCalculate As Button
    Friend WithEvents Label3 As Label
End Class
