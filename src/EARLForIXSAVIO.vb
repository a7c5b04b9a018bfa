' Sets up the main window of a serial-connected configuration tool. The load handler applies a
' dark theme to this form and its companion forms, builds the side and test-mode menus from
' comma-separated lists, loads a default schedule and opens the PDF manual. It then creates the
' serial port from saved settings and routes received data to My_Port1DataRX. The form-level
' fields hold the state those handlers share: receive buffers and counters, the EEPROM offset map,
' a 65,536-byte virtual EEPROM image, the Kapture record buffer and the firmware line store.
' Resize keeps the system info panel sized by the same height formula used at the end of loading.
Imports System.IO
Imports System.IO.Ports
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    'Serial Port using for USB.
    Public WithEvents My_Port1 As SerialPort
    ''' <summary>
    ''' Every document and tool path below is built from the executable's own folder, so the PDFs
    ''' and Kapture.exe are looked up beside the program and not in the working directory. These
    ''' field initializers run when the form is constructed, before InitializeComponent.
    ''' </summary>
    Dim appPath As String = Path.GetDirectoryName(Application.ExecutablePath)
    Dim ManualPath As String = appPath & "\EARL for IXSAVIO Manual v2.0.pdf"
    Dim ConnectionDrawingPath As String = appPath & "\IXSAVIO Panel IO Terminals v1.pdf"
    Dim RegisterDocumentPath As String = appPath & "\EARL for IXSAVIO Modbus Operation v1.1.pdf"
    Dim FirmwareUpdatePath As String = appPath & "\IXSAVIO Panel Firmware Updating v1.pdf"
    Dim KaptureHelpPath As String = appPath & "\IXSAVIO Panel Kapture Technology v1.pdf"
    Dim ManifoldHelpPath As String = appPath & "\IXSAVIO Panel Manifold Operation v1.pdf"
    Dim KaptureAnalysisTool As String = appPath & "\Kapture.exe"
    ''' <summary>
    ''' Each string is one menu section: its title, then a count, then the entries. In every string
    ''' the count equals the number of entries after it, &lt;Div&gt; markers included. For example,
    ''' Clock,2 is followed by System Time and Sync Time, and IXSAVIO,14 counts its five &lt;Div&gt;
    ''' markers. Keep the count in step when adding or removing an entry.
    ''' </summary>
    Dim IXSAVIOAccordianList As New List(Of String) From {"IXSAVIO,14,Port,<Div>,Image,<Div>,Live,<Div>,Reboot,<Div>,Manual,Diagram,Registers,<Div>,Console,Update",
                                                        "Clock,2,System Time,Sync Time",
                                                        "Schedule,5,View,Set Defaults,<Div>,Export,Import",
                                                        "Kapture,7,Connect,Download All,Erase,<Div>,Kapture Time,<Div>,Help",
                                                        "Reminders,5,Reminder 1,Reminder 2,Reminder 3,Reminder 4,Reminder 5",
                                                        "Information,2,Timers,Version",
                                                        "Setup,10,System,Security,Reset Keys,Factory Reset,<Div>,Duty Timers,<Div>,ICM 2.0,<Div>,Motor Drive",
                                                        "I/O,11,Digital,Analogue,Outputs,Relays,<Div>,Valves,Manifold,<Div>,Temperature,<Div>,Simulation",
                                                        "Comms,1,View",
                                                        "OEM Setup,2,Passkey,Splashscreen"}
    ''' <summary>
    ''' The single-string lists below use the same title, count, entries layout; File,6 for example
    ''' is followed by exactly six actions.
    ''' </summary>
    Dim IXSAVIOFileOptions As New List(Of String) From {"File,6,Create,Import,Export,Extract,Program,Close"}
    Dim IXSAVIOTestModeList As New List(Of String) From {"Test Mode,10,Beacon,Buzzer,Pump,Output 1,Output 2,Output 3,Output 4,Output 5,Output 6,Output 7"}
    Dim IXSAVIO_DigitalList As New List(Of String) From {"Digitals,5,Digital 1,Digital 2,Digital 3,Digital 4,Digital 5"}
    Dim IXSAVIO_AnalogueList As New List(Of String) From {"Analogues,6,Analogue 1,Analogue 2,Analogue 3,Analogue 4,Analogue 5,Analogue 6"}
    Dim IXSAVIO_OutputList As New List(Of String) From {"Outputs,6,Output 1,Output 2,Output 3,Output 4,Output 5,Output 6"}
    Dim IXSAVIO_ScheduleList As New List(Of String) From {"Schedule,2,View,Set Default"}
    Dim IXSAVIO_ServiceReminders As New List(Of String) From {"Reminders,1,Reset"}
    Dim IXSAVIO_LiveMode As New List(Of String) From {"Live,2,Enter Menu,Exit Menu"}
    ''' <summary>
    ''' Same sections as IXSAVIOAccordianList, except that Setup drops Factory Reset, Duty Timers
    ''' and one &lt;Div&gt; (10 down to 7 entries) and I/O drops Valves, Manifold and one
    ''' &lt;Div&gt; (11 down to 8). Load builds the side bar from the full list.
    ''' </summary>
    Dim IXSAVIOMiniAccordianList As New List(Of String) From {"IXSAVIO,14,Port,<Div>,Image,<Div>,Live,<Div>,Reboot,<Div>,Manual,Diagram,Registers,<Div>,Console,Update",
                                                        "Clock,2,System Time,Sync Time",
                                                        "Schedule,5,View,Set Defaults,<Div>,Export,Import",
                                                        "Kapture,7,Connect,Download All,Erase,<Div>,Kapture Time,<Div>,Help",
                                                        "Reminders,5,Reminder 1,Reminder 2,Reminder 3,Reminder 4,Reminder 5",
                                                        "Information,2,Timers,Version",
                                                        "Setup,7,System,Security,Reset Keys,<Div>,ICM 2.0,<Div>,Motor Drive",
                                                        "I/O,8,Digital,Analogue,Outputs,Relays,<Div>,Temperature,<Div>,Simulation",
                                                        "Comms,1,View",
                                                        "OEM Setup,2,Passkey,Splashscreen"}
    'Theme Colour Referance
    ReadOnly ThemeColour_MainPanelBackground As Color = Color.FromArgb(30, 24, 35)
    ''' <summary>
    ''' Friend rather than private, so code elsewhere in the assembly can read it. Load uses it for
    ''' the border panels, the side bar and the COM settings and password forms.
    ''' </summary>
    Friend ReadOnly MainPanelBackColor As Color = Color.FromArgb(11, 7, 17)
    ReadOnly SubPanelBackColor As Color = Color.FromArgb(17, 11, 21)
    ReadOnly ThemeColour_MainForecolour As Color = Color.Silver
    ReadOnly ThemeColour_SelectedForecolour1 As Color = Color.FromArgb(80, 80, 180)
    ReadOnly ThemeColour_SelectedForecolour2 As Color = Color.FromArgb(40, 40, 90)
    ReadOnly ThemeColour_SelectedForecolour3 As Color = Color.FromArgb(20, 20, 60)

    ReadOnly LargeMenuMainFont As New System.Drawing.Font("Krona One", 10, FontStyle.Regular)
    ReadOnly MenuMainFont As New System.Drawing.Font("Krona One", 9, FontStyle.Regular)
    ReadOnly MenuSubFont As New System.Drawing.Font("Krona One", 7, FontStyle.Regular)
    ReadOnly DataGridHeaderFont As New System.Drawing.Font("Krona One", 9, FontStyle.Regular)
    ReadOnly DataGridCellFont As New System.Drawing.Font("Krona One", 8, FontStyle.Regular)

    ''' <summary>
    ''' The highlighted pair is the non-highlighted pair swapped, so a highlighted item shows dark
    ''' text on silver instead of silver text on the dark background.
    ''' </summary>
    ReadOnly NonHighlightedBackColour As Color = ThemeColour_MainPanelBackground

    ReadOnly NonHighlightedForeColour As Color = ThemeColour_MainForecolour

    ReadOnly HighlightedBackColour As Color = ThemeColour_MainForecolour

    ReadOnly HighlightedForeColour As Color = ThemeColour_MainPanelBackground

    ''' <summary>
    ''' ReadOnly fixes only the array reference; the 256 elements (indices 0 to 255) can still be
    ''' written.
    ''' </summary>
    ReadOnly SerialInBytes(255) As Byte
    Dim RXCount As Integer = 5
    Dim ConnectedRequest As Boolean = False
    Dim pingfeedback As Integer = 5
    Dim pollingmessage As Integer = 0

    'Address Referance for EEPROM

    ''' SYSTEM SECTION
    ReadOnly EEPROM_SYSTEM As Integer = 0

    ''' DIGITAL INPUTS Section
    ReadOnly EEPROM_DIGITALINPUT1 As Integer = 1
    ''' <summary>
    ''' The five digital-input offsets step by 14 (1, 15, 29, 43, 57), and 57 + 14 lands on 71, the
    ''' first analogue offset, so these regions sit back to back.
    ''' </summary>
    ReadOnly EEPROM_DIGITALINPUT2 As Integer = 15
    ReadOnly EEPROM_DIGITALINPUT3 As Integer = 29
    ReadOnly EEPROM_DIGITALINPUT4 As Integer = 43
    ReadOnly EEPROM_DIGITALINPUT5 As Integer = 57

    ''' ANALOGUE INPUTS Section
    ReadOnly EEPROM_ANALOGUEINPUT1 As Integer = 71
    ''' <summary>
    ''' Analogue offsets step by 30, and 221 + 30 = 251 is exactly where EEPROM_SCHEDULE begins.
    ''' </summary>
    ReadOnly EEPROM_ANALOGUEINPUT2 As Integer = 101
    ReadOnly EEPROM_ANALOGUEINPUT3 As Integer = 131
    ReadOnly EEPROM_ANALOGUEINPUT4 As Integer = 161
    ReadOnly EEPROM_ANALOGUEINPUT5 As Integer = 191
    ReadOnly EEPROM_ANALOGUEINPUT6 As Integer = 221

    ''' SCHEDULE Section
    ReadOnly EEPROM_SCHEDULE As Integer = 251

    ''' OUTPUTS Section
    ReadOnly EEPROM_OUTPUTS As Integer = 376

    ''' TIMERS Section
    ReadOnly EEPROM_TIMERSINFO As Integer = 378

    ''' SECURITY Section
    ReadOnly EEPROM_SECURITY As Integer = 384
    ReadOnly EEPROM_SECURITY_OEMPASSKEY As Integer = 388
    ReadOnly EEPROM_RELAYCONFIGURATION As Integer = 399

    '''SERVICE REMINDERS Section
    ReadOnly EEPROM_SERVICEREMINDERS1 As Integer = 400
    ''' <summary>
    ''' Reminder offsets step by 16, and 464 + 16 = 480 is EEPROM_OEM, so the fifth reminder block
    ''' ends where the OEM block starts.
    ''' </summary>
    ReadOnly EEPROM_SERVICEREMINDERS2 As Integer = 416
    ReadOnly EEPROM_SERVICEREMINDERS3 As Integer = 432
    ReadOnly EEPROM_SERVICEREMINDERS4 As Integer = 448
    ReadOnly EEPROM_SERVICEREMINDERS5 As Integer = 464
    ReadOnly EEPROM_OEM As Integer = 480
    ReadOnly EEPROM_VALVES As Integer = 510
    ReadOnly EEPROM_TEMPERATURE As Integer = 513
    ReadOnly EEPROM_LOGGINGTIME As Integer = 522
    ReadOnly EEPROM_MODBUS As Integer = 525
    ReadOnly EEPROM_DUALPUMPS As Integer = 530
    ReadOnly EEPROM_MANIFOLD As Integer = 540
    ReadOnly EEPROM_SCHEDULEMANIFOLD As Integer = 560
    ReadOnly EEPROM_DOSING As Integer = 585
    ReadOnly EEPROM_PARTICLECOUNTER As Integer = 595
    ReadOnly EEPROM_DUTYCLETIMERS As Integer = 610
    ReadOnly EEPROM_CONFIGBYTESEND As Integer = 767
    ReadOnly EEPROM_EEPROMPAGES As Integer = 8
    Dim ScheduleFromDevice As Boolean = False
    Dim IXSAVIOImageAvailable As Boolean = False
    Dim ReadAndWriteToIXSAVIOImage As Boolean = False
    Dim WriteEEPROMRequest As Boolean = False
    Dim SendNextEEPROMWriteRequestMessage As Boolean = False
    ''' <summary>
    ''' The size is an upper bound, so this image has indices 0 to 65535. Every EEPROM offset above,
    ''' up to EEPROM_CONFIGBYTESEND at 767, falls inside it.
    ''' </summary>
    Dim IXSAVIOVirtualEEPROM(65535) As Byte
    Dim ReadEEPROMRequest As Boolean = False
    ''' <summary>
    ''' Declared with upper bound 1024, so it holds 1025 bytes.
    ''' </summary>
    Dim EEPROMReadBuffer(1024) As Byte
    Dim BufferImageFile As String = ""
    Dim WaitingOnWriteResponseCount As Integer = 0
    Dim WaitingOnWriteReply As Boolean = False
    Dim WaitingOnReadReply As Boolean = False

    Dim ReadAnaloguesFromDevice As Boolean = False
    'RX Time Out global variable used to flag if a serial port cummunication is error
    Dim RXTimeOut As Integer = 5
    'Kapture Variables
    'Kapture Size
    '2 MEG FLASH
    Dim Kapture_Bytes(2097152) As Byte
    ''' <summary>
    ''' Kapture_Bytes above spans indices 0 to 2,097,152 (2 × 1024 × 1024). These unsigned 32-bit
    ''' counters can reach far beyond that, so any index into it fits.
    ''' </summary>
    Dim KaptureBaseByte As UInt32 = 0
    Dim Kapture_CurrentItemCount As UInt32 = 0
    Dim Kapture_CurrentRecordIndex As UInt32 = 0
    Dim EEPROM_AddressStart As Integer = 0

    'Serial Data Transmission to Device and checksum calculations
    Dim SerialData_DataToWrite(255) As Byte
    ''' <summary>
    ''' Friend, so code outside this form in the same assembly can set or read it.
    ''' </summary>
    Friend SubmitSchedule As Boolean = False
    ''' <summary>
    ''' Each dropdown array lists its choices in a fixed order, so a choice's position is its index:
    ''' in Dropdown_NoYes, 0 is No and 1 is Yes.
    ''' </summary>
    Dim Dropdown_Blank() As String = {"Not avalable"}
    Dim Dropdown_NoYes() As String = {"No", "Yes"}
    Dim Dropdown_DisabledEnabled() As String = {"Disabled", "Enabled"}
    Dim Dropdown_DateFormat() As String = {"UK Date", "US Date"}
    Dim Dropdown_TempFormat() As String = {"Celsius", "Fahrenheit"}
    Dim Dropdown_OffOn() As String = {"Off", "On"}
    Dim Dropdown_LowHigh() As String = {"Low", "High"}
    Dim Dropdown_SecondsMinutes() As String = {"Seconds", "Minutes"}
    Dim Dropdown_FallingRising() As String = {"Falling", "Rising"}
    Dim Dropdown_MasterSlave() As String = {"Master", "Slave"}
    Dim Dropdown_Parity() As String = {"None", "Odd", "Even"}
    ''' <summary>
    ''' The baud rates are kept as text in ascending order from 1200 to 56000. Load separately
    ''' converts the saved baud setting with CInt.
    ''' </summary>
    Dim Dropdown_BaudRate() As String = {"1200", "2400", "4800", "9600", "19200", "38400", "56000"}
    Dim Dropdown_InputType() As String = {"0-10V", "0-5V", "4-20mA", "Close to +V", "Not Set"}
    Dim Dropdown_SecurityOptions() As String = {"None", "Low", "Medium", "High"}
    ''' <summary>
    ''' Index 0 is Invalid, so Monday lands at 1 and Sunday at 7.
    ''' </summary>
    Dim Dropdown_DayofWeek() As String = {"Invalid", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday"}
    Dim Dropdown_OutputSelection() As String = {"Output 1", "Output 2", "Output 3",
                                                "Output 4", "Output 5", "Output 6",
                                                "Not Set"}
    ''' <summary>
    ''' Digitals fill indices 0 to 4, analogues 5 to 10 and Not Set is 11. In the output list and
    ''' the analogue-only list, Not Set is index 6.
    ''' </summary>
    Dim Dropdown_InputSelection() As String = {"Digital 1", "Digital 2", "Digital 3",
                                                "Digital 4", "Digital 5",
                                                "Analogue 1", "Analogue 2", "Analogue 3",
                                                "Analogue 4", "Analogue 5", "Analogue 6",
                                                "Not Set"}
    Dim Dropdown_AnalogueInputSelection() As String = {"Analogue 1", "Analogue 2", "Analogue 3",
                                                "Analogue 4", "Analogue 5", "Analogue 6",
                                                "Not Set"}
    ''' <summary>
    ''' Not Set takes index 0, so each remaining index equals its tank count, 1 to 4.
    ''' </summary>
    Dim Dropdown_ManifoldTankQty() As String = {"Not Set", "1", "2", "3", "4"}
    Dim Dropdown_ManifoldMode() As String = {"Manual", "Rotate", "Schedule"}
    'System State Reference array every state has a string associated with it
    Dim SystemStates() As String = {"System Initialising",
                                    "Emergency Stop Active",
                                    "Emergency Stop Requiring Manual Reset",
                                    "System in Standby",
                                    "System Prestart Checks",
                                    "System Preparing to Start",
                                    "System Preparing Manifold Panel",
                                    "System Running",
                                    "System Stopping due to fault",
                                    "System Stopping (Normal Operation)",
                                    "System Stopped due to fault",
                                    "System Off Mode",
                                    "System Pump Protect Mode",
                                    "System Run Inhibit Mode",
                                    "System Test Mode"}
    ''' <summary>
    ''' Friend like SubmitSchedule, so it can be set from outside this form within the assembly.
    ''' </summary>
    Friend ProgrammingRequest As Boolean = False

    ''' <summary>
    ''' Holds up to 65,536 lines, indices 0 to 65535.
    ''' </summary>
    Dim FirmwareLines(65535) As String
    'Firmware packets carry up to MAX_LINES hex lines
    Const MAX_LINES As Integer = 40
    Dim FirmwareLinesCount As Integer = 0
    Dim FirmwareLineLoading As Integer = 0
    Dim EndofFileLocation As Integer = 0
    'IXSAVIO RTU firmware Ready s
    Dim EKORTU_Ready As Boolean = False
    'PCB BOARD FIRMWARE READY STATE
    Dim EKOPCB_Ready As Boolean = False
    Dim HighByteFirmware As Integer = 0
    Dim LastLineStartedAt As Integer = 0
    'Kapture DATA sources
    Dim KaptureCode() As String = {"Digital Input 1", "Digital Input 2", "Digital Input 3", "Digital Input 4", "Digital Input 5", "Analogue Input 1", "Analogue Input 2", "Analogue Input 3", "Analogue Input 4", "Analogue Input 5", "Analogue Input 6", "ISO Code", "", "", "", "", "", "", "Panel Temperature", "System State Change", "Dummy Entry"}
    Dim EEPROM_WaitingReply As Boolean = False

    ''' <summary>
    ''' The field initializers above have already run when this body starts. InitializeComponent
    ''' then creates the designer controls that Load goes on to style.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Styling, menu building and the default schedule all come before the port is opened. This
    ''' puts the controls in place before any received data can raise My_Port1DataRX.
    ''' </summary>
    Private Sub EARLForIXSAVIO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "EARL for IXSAVIO v2.2.0"
        WriteToConsole("Creating Environment", False)
        Me.BackColor = ThemeColour_MainPanelBackground
        PictureBox1.BackColor = ThemeColour_MainPanelBackground
        Panel_BorderBottom.BackColor = MainPanelBackColor
        Panel_BorderLeft.BackColor = MainPanelBackColor
        Panel_BorderRight.BackColor = MainPanelBackColor
        Panel_BorderTop.BackColor = MainPanelBackColor
        ' Reading My.Forms.COM_Settings and My.Forms.SubmitPassword creates their default
        ' instances if needed, so they are themed before they are first shown.
        My.Forms.COM_Settings.BackColor = MainPanelBackColor
        My.Forms.SubmitPassword.BackColor = MainPanelBackColor
        FormatButton_StandardFormattingOfDockedButton(Button_ReadmePrev)
        FormatButton_StandardFormattingOfDockedButton(Button_ReadMeNext)
        ManagedPanel_ReadMe.BackColor = ThemeColour_MainPanelBackground
        ManagedPanel_RTU.BackColor = ThemeColour_MainPanelBackground
        ManagedPanel_Diagnostic.BackColor = ThemeColour_MainPanelBackground
        ManagedPanel1_ANALOGUEEMULATOR.BackColor = ThemeColour_MainPanelBackground
        FormatButton_StandardFormattingOfDockedButton(Button_Download_PreCheck)
        FormatButton_StandardFormattingOfDockedButton(Button_UpdateSchedule)
        FormatButton_StandardFormattingOfDockedButton(My.Forms.SubmitPassword.Button_Submit)
        FormatButton_StandardFormattingOfDockedButton(My.Forms.COM_Settings.Button1)
        FormatButton_StandardFormattingOfDockedButton(My.Forms.COM_Settings.Button2)
        FormatButton_StandardFormattingOfDockedButton(Button_ADCCalculate)
        FormatButton_StandardFormattingOfDockedButton(Button_StopLive)
        FormatButton_StandardFormattingOfDockedButton(My.Forms.IXSAVIO_AdvancedConsole.Button_SubmitDevelopmentKey)
        FormatButton_StandardFormattingOfDockedButton(Button_SelectFirmware)
        FormatButton_StandardFormattingOfDockedButton(Button_Start)
        FormatButton_StandardFormattingOfDockedButton(Button_Cancel)
        FormatButton_StandardFormattingOfDockedButton(Button_FirmwareHelp)
        FormatButton_StandardFormattingOfDockedButton(Button_KaptureRecordRange)
        FormatButton_StandardFormattingOfDockedButton(Button_Kapture_AllbytesStart)
        FormatButton_StandardFormattingOfDockedButton(Button_Kapture_AllbytesStop)
        FormatButton_StandardFormattingOfDockedButton(Button_EraseEE)
        FormatButton_StandardFormattingOfDockedButton(Button_ReadEE)
        FormatButton_StandardFormattingOfDockedButton(Button_WriteEE)
        FormatButton_StandardFormattingOfDockedButton(Button_GetEEPROMDeviceID)
        FormatButton_StandardFormattingOfDockedButton(Button_Kapture_Next)
        FormatButton_StandardFormattingOfDockedButton(Button_Kapture_Prev)
        FormatButton_StandardFormattingOfDockedButton(Button_KaptureGetCount)
        Panel_Kapture_ReadBytes.Hide()
        Panel_Kapture_ReadByte.Hide()
        Panel_Kapture_Write.Hide()
        Panel29.Hide()
        Panel_Kaputure_ReadAllRecords.Hide()
        FormatTexbox(TextBox1)
        TextBox1.Font = LargeMenuMainFont
        TextBox1.BackColor = ThemeColour_MainPanelBackground
        FormatTexbox(TextBox3)
        TextBox3.Font = LargeMenuMainFont
        TextBox3.BackColor = ThemeColour_MainPanelBackground
        KaptureScreenConfigureForConnection()
        FormatTexbox(My.Forms.SubmitPassword.TextBox1)
        FormatLabel(My.Forms.SubmitPassword.Label_Password)
        FormatLabel(My.Forms.COM_Settings.Label1)
        FormatLabel(Label_KapturePageInfo)
        LabelAI1.BackColor = ThemeColour_MainPanelBackground
        LabelAI1.ForeColor = ThemeColour_MainForecolour
        LabelAI2.BackColor = ThemeColour_MainPanelBackground
        LabelAI2.ForeColor = ThemeColour_MainForecolour
        LabelAI3.BackColor = ThemeColour_MainPanelBackground
        LabelAI3.ForeColor = ThemeColour_MainForecolour
        LabelAI4.BackColor = ThemeColour_MainPanelBackground
        LabelAI4.ForeColor = ThemeColour_MainForecolour
        LabelAI5.BackColor = ThemeColour_MainPanelBackground
        LabelAI5.ForeColor = ThemeColour_MainForecolour
        LabelAI6.BackColor = ThemeColour_MainPanelBackground
        LabelAI6.ForeColor = ThemeColour_MainForecolour
        LabelDIHeader.BackColor = ThemeColour_MainPanelBackground
        LabelDIHeader.ForeColor = ThemeColour_MainForecolour
        Label_AIHeader.BackColor = ThemeColour_MainPanelBackground
        Label_AIHeader.ForeColor = ThemeColour_MainForecolour
        CheckBox1.ForeColor = ThemeColour_MainForecolour
        CheckBox2.ForeColor = ThemeColour_MainForecolour
        CheckBox3.ForeColor = ThemeColour_MainForecolour
        CheckBox4.ForeColor = ThemeColour_MainForecolour
        CheckBox5.ForeColor = ThemeColour_MainForecolour
        FormatButton_StandardFormattingOfDockedButton(Button_TXAnalogues)
        FormatCombobox(My.Forms.COM_Settings.ComboBox1)
        ResetFirmwareScreen()
        FormatDatagrid(DataGridView_Setting)
        FormatDatagrid(DataGridView_Schedule)
        FormatDatagrid(DataGridView_EventLog)
        FormatDatagrid(DataGridView_ADC)
        FormatDatagrid(DataGridView_FirmwareFile)
        FormatDatagrid(DataGridView_Kapture)
        RichTextBox_LCD.Text = Environment.NewLine & "   Not Connected!   "
        CreateSideAppAccordians(Panel1_SideBarApp, MainPanelBackColor, MainPanelBackColor, PanelSubMenuApp, PanelSubMenuBorder, False, True, IXSAVIOAccordianList)
        ' The test-mode menu is built with a Select... prompt and then hidden straight away.
        CreateSideAppAccordiansSubOnly(Panel_IXSAVIOTestMode, ThemeColour_MainPanelBackground, MainPanelBackColor, ThemeColour_MainPanelBackground, False, IXSAVIOTestModeList, ContentAlignment.MiddleRight, False, "Select...")
        Panel_IXSAVIOTestMode.Visible = False
        Setup_Monitoring_Alert()
        Setup_SimulationMode_Alert()
        Setup_EEPROM_ReadWriteAlert()
        Setup_Firmware_Loading_Alert()
        Schedule_LoadDefault()
        PictureBox2.Image = My.Resources.IXSAVIO_Panel
        SwitchPage(7)
        WriteToConsole("Creating Communication Paramaters", False)
        ' ReadTimeout and WriteTimeout are in milliseconds, so a read gives up after 20 ms and a
        ' write after 100 ms. Baud and parity come from saved user settings, with the parity value
        ' cast straight to the Parity enumeration. The port name is set only inside the Try below.
        Me.My_Port1 = New SerialPort With {
            .ReadTimeout = 20,
            .BaudRate = CInt(My.Settings.Baud),
            .DataBits = 8,
            .StopBits = StopBits.One,
            .Parity = CType(My.Settings.Parity, Parity),
            .WriteTimeout = 100
        }
        ' The handler is attached before Open, so no received data arrives without it. SerialPort
        ' raises DataReceived on a worker thread, not on the UI thread.
        AddHandler My_Port1.DataReceived, AddressOf My_Port1DataRX
        ' Both assigning the saved port name and opening the port can throw. Any exception ends in
        ' the message box, and loading carries on with the port closed.
        Try
            My_Port1.PortName = My.Settings.Port
            My_Port1.Open()
        Catch ex As Exception
            MsgBox("The COM port assigned is not valid. Check Connections!", MsgBoxStyle.Exclamation, "COM Settings")
        End Try
        ' Runs whether or not the port opened, replacing the initial value of 5.
        pingfeedback = 0
        WriteToConsole("Loading Manual", False)
        ' The embedded PDF viewer loads the manual from beside the executable, and Label4 shows
        ' just its file name.
        AxAcroPDF1.src = ManualPath
        FormatLabel(Label4)
        Label4.Text = Path.GetFileName(ManualPath)
        WriteToConsole("> IXSAVIO RTU Ready...", True)
        Me.Refresh()
        ' Show is called from inside Load, after Refresh, so the window appears before the panel
        ' height and the focus are set.
        MyBase.Show()
        ' The system info panel takes the form height minus 430. For example, a 900-pixel form
        ' gives 470. The same formula is in EARLForIXSAVIO_Resize and both must change together.
        Panel_SystemInfo.Height = Me.Height - 430
        ' Giving focus to the picture box keeps it off the text boxes and buttons when the window
        ' first appears.
        PictureBox2.Select()
    End Sub

    ''' <summary>
    ''' Runs on every size change. For example, a 700-pixel-high form gives the panel 270 pixels.
    ''' </summary>
    Private Sub EARLForIXSAVIO_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' This must match the height formula used at the end of EARLForIXSAVIO_Load.
        Panel_SystemInfo.Height = Me.Height - 430
    End Sub

End Class
