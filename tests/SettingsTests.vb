Imports _IXSAVIO_RTU

<Collection("Program")>
Public Class SettingsTests
    'Security block: passkeys low, medium, high at 384 to 389, then the level guarding each category
    Private Const InputsPasskeyLevel As Integer = 384 + 12

    Public Sub New()
        Connect()
        ' Clears the security block, so no category asks for a passkey unless a test sets its
        ' level.
        Array.Clear(Panel.EEPROM, 384, 15)
    End Sub

    Private Function Grid() As DataGridView
        Return MainWindow.DataGridView_Setting
    End Function

    ''' <summary>Opens a settings entry, from its fold-out when it has one, and waits for its block.</summary>
    Private Sub Read(App As String, Item As String, Optional SubItem As String = Nothing)
        OnUI(Sub() Grid().Rows.Clear())
        ClickMenu(App, Item)
        ' Fold-out items are named after the entry with an s added, such as Digitals for Digital.
        If SubItem IsNot Nothing Then ClickControl("<SUBAPP>" & Item & "s<ITEM>" & SubItem & "<END>")
        ' The rows were cleared first, so a non-empty grid means the block just read has arrived;
        ' the message names the entry that failed.
        Assert.True(WaitFor(Function() MainWindow.ManagedPanel_Settings.Visible And Grid().Rows.Count > 0), Item & " " & SubItem)
    End Sub

    Private Function Cell(Row As Integer, Optional Column As Integer = 2) As Object
        Return OnUI(Function() Grid().Rows(Row).Cells(Column).Value)
    End Function

    Private Function Values() As String()
        Return OnUI(Function() Grid().Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)).ToArray())
    End Function

    Private Sub SetCell(Row As Integer, Value As Object)
        OnUI(Sub() Grid().Rows(Row).Cells(2).Value = Value)
    End Sub

    ''' <summary>The program's console, where it reports what it sent and received.</summary>
    Private Function Console() As String
        Return OnUI(Function() Global._IXSAVIO_RTU.My.MyProject.Forms.IXSAVIO_BasicConsole.RichTextBox1.Text)
    End Function

    ''' <summary>
    ''' Waits for the program's update button before clicking it; on the Timers page this button
    ''' reads Reset.
    ''' </summary>
    Private Sub Update()
        Assert.True(WaitFor(Function() MainWindow.Button_Download_PreCheck.Visible))
        OnUI(Sub() MainWindow.Button_Download_PreCheck.PerformClick())
    End Sub

    <Fact>
    Public Sub DigitalInputIsReadChangedAndWrittenBack()
        Panel.EEPROM(2) = 7
        Read("I/O", "Digital", "Digital 1")
        Assert.Equal(22, OnUI(Function() Grid().Rows.Count))
        ' Column 0 holds the address, so row 6 shows the delay time held at EEPROM 2, typed Int8.
        Assert.Equal({"2", "Delay Time", "7", "Int8"}, OnUI(Function() Grid().Rows(6).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()))
        SetCell(6, "42")
        SetCell(0, "Yes")
        Update()
        ' Yes on row 0 sets bit 0 of EEPROM 1, which the mask isolates; Written also waits until
        ' WaitingOnWriteReply is False.
        Assert.True(Written(Function() Panel.EEPROM(2) = 42 And (Panel.EEPROM(1) And 1) = 1))
        Read("I/O", "Digital", "Digital 1")
        Assert.Equal("42", Cell(6))
        Assert.Equal("Yes", Cell(0))
    End Sub

    <Fact>
    Public Sub EveryEntryReadsItsBlockAndWritesItBackUnchanged()
        ' Each entry is App|Item|SubItem|address, and the first cell must start with that address
        ' as a whole number, so 57 does not match 570.
        For Each Entry In {"I/O|Digital|Digital 5|57", "I/O|Analogue|Analogue 4|161", "I/O|Outputs||376", "I/O|Relays||399", "I/O|Valves||510",
                           "I/O|Manifold||540", "I/O|Temperature||513", "Setup|System||0", "Setup|Security||384", "Setup|Duty Timers||610",
                           "Setup|ICM 2.0||595", "Setup|Motor Drive||585", "Reminders|Reminder 5||464", "Comms|View||525",
                           "OEM Setup|Passkey||388", "OEM Setup|Splashscreen||480", "Kapture|Kapture Time||522"}
            Dim Part = Entry.Split("|"c)
            Read(Part(0), Part(1), If(Part(2) = "", Nothing, Part(2)))
            Assert.Matches("^" & Part(3) & "\b", CStr(Cell(0, 0)))
            Dim Before = Values()
            ' Only console text added after this point is searched, so an earlier success line
            ' cannot pass the check.
            Dim Sent = Console().Length
            Update()
            Assert.True(Written(Function() Console().Substring(Sent).Contains("Configuration Data Sent OK")), Entry)
            Read(Part(0), Part(1), If(Part(2) = "", Nothing, Part(2)))
            ' Writing back unchanged values must read back the same values, leading and trailing
            ' spaces aside.
            Assert.Equal(Before.Select(Function(v) v.Trim()), Values().Select(Function(v) v.Trim()))
        Next
    End Sub

    <Fact>
    Public Sub PasskeyGuardsTheWrite()
        ' Inputs writes need level 2, and the level-2 passkey at 386 and 387 is 1234, stored high
        ' byte first as 4 and 210.
        Panel.EEPROM(InputsPasskeyLevel) = 2
        Panel.EEPROM(386) = 1234 \ 256
        Panel.EEPROM(387) = 1234 Mod 256
        Panel.EEPROM(2) = 7
        Read("I/O", "Digital", "Digital 1")
        SetCell(6, "55")
        Dim Seen As Integer = Messages.Count
        Update()
        ' Text that is not a number is refused and the passkey dialog stays open with the main
        ' window hidden.
        Dim Dialog = EnterPasskey("abc")
        Assert.Equal("Invalid Passkey", WaitMessages(Seen + 1).Last())
        Assert.True(OnUI(Function() Dialog.Visible And Not MainWindow.Visible))
        EnterPasskey("999")
        ' A number that is not the level-2 passkey is refused for rights, and the dialog closes.
        Assert.Equal("Passkey entered does not allow rights to change settings", WaitMessages(Seen + 2).Last())
        Assert.True(WaitFor(Function() MainWindow.Visible And Not Dialog.Visible))
        Wait(500)
        ' Nothing may be written after a refusal; the half-second wait gives a stray write time to
        ' show.
        Assert.Equal(7, Panel.EEPROM(2))
        Update()
        EnterPasskey("1234")
        Assert.True(Written(Function() Panel.EEPROM(2) = 55 And MainWindow.Visible))
        ' At level 3, with no master key set, 10178 is refused; once the settings hold master key
        ' 4321, typing it writes 56.
        Panel.EEPROM(InputsPasskeyLevel) = 3
        SetCell(6, "56")
        SetMasterKey("")
        Update()
        EnterPasskey("10178")
        Assert.Equal("Passkey entered does not allow rights to change settings", WaitMessages(Seen + 3).Last())
        Assert.True(WaitFor(Function() MainWindow.Visible And Not Dialog.Visible))
        Wait(500)
        Assert.Equal(55, Panel.EEPROM(2))
        SetMasterKey("4321")
        Update()
        EnterPasskey("4321")
        Assert.True(Written(Function() Panel.EEPROM(2) = 56 And MainWindow.Visible))
    End Sub

    <Fact>
    Public Sub AnalogueRowsRelabelAndUseTheCalculatorPopUp()
        Panel.EEPROM(71 + 2) = 1 'input mode 0-5V
        Read("I/O", "Analogue", "Analogue 1")
        Dim Overide As Integer = OnUI(Function() Grid().Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "Low/High Overide").Index)
        ' With the override disabled a Warning label appears and no label but the override's
        ' mentions Low; enabling it removes every Warning and Trip label.
        SetCell(Overide, "Disabled")
        Assert.Contains(Values().Length, {OnUI(Function() Grid().Rows.Count)})
        Dim Labels = OnUI(Function() Grid().Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray())
        Assert.Contains(Labels, Function(l) l.Contains("Warning"))
        Assert.DoesNotContain(Labels, Function(l) l.Contains("Low") And l <> "Low/High Overide")
        SetCell(Overide, "Enabled")
        Labels = OnUI(Function() Grid().Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray())
        Assert.DoesNotContain(Labels, Function(l) l.Contains("Warning") Or l.Contains("Trip"))

        SetCell(9, "100")
        SetCell(10, "0")
        Dim Popup = OnUI(Function() Global._IXSAVIO_RTU.My.MyProject.Forms.ADCCalculatorPopup)
        OnUI(Sub()
                 ' Starting an edit on row 11's value opens the calculator pop-up and disables the
                 ' main window until it closes.
                 Grid().CurrentCell = Grid().Rows(11).Cells(2)
                 Grid().BeginEdit(True)
             End Sub)
        Assert.True(WaitFor(Function() Popup.Visible And Not MainWindow.Enabled))
        ' The pop-up's first row shows the input mode set in EEPROM 73.
        Assert.Equal("0-5V", OnUI(Function() Popup.DataGridView_ADC.Rows(0).Cells(1).Value))
        OnUI(Sub()
                 Popup.DataGridView_ADC.Rows(3).Cells(1).Value = "40"
                 Popup.Button_OK.PerformClick()
             End Sub)
        ' OK, with 40 typed into the pop-up's fourth row and rows 9 and 10 set to 100 and 0, puts
        ' 207 into row 11.
        Assert.Equal("207", Cell(11))
        Assert.True(OnUI(Function() MainWindow.Enabled And Not Popup.Visible))
        Popup = OnUI(Function() Global._IXSAVIO_RTU.My.MyProject.Forms.ADCCalculatorPopup)
        OnUI(Sub()
                 Grid().CurrentCell = Grid().Rows(12).Cells(2)
                 Grid().BeginEdit(True)
             End Sub)
        Assert.True(WaitFor(Function() Popup.Visible))
        Dim Before As Object = Cell(12)
        OnUI(Sub() Popup.Button_Cancel.PerformClick())
        ' Cancel leaves row 12 as it was and enables the main window again.
        Assert.Equal(Before, Cell(12))
        Assert.True(OnUI(Function() MainWindow.Enabled And Not Popup.Visible))
    End Sub

    <Fact>
    Public Sub RemindersResetZeroesTheRunningCounters()
        Panel.EEPROM(401) = 1
        Panel.EEPROM(403) = 2
        Panel.EEPROM(404) = 3
        Panel.EEPROM(405) = 4
        Read("Reminders", "Reminder 1")
        ' Two-byte values are high byte first: 401 and 402 give 1×256+0 = 256, 403 and 404 give
        ' 2×256+3 = 515, and 405 alone gives 4.
        Assert.Equal({"256", "515", "4"}, Values().Skip(1).Take(3))
        ClickControl("<SUBAPP>Reminders<ITEM>Reset<END>")
        Assert.True(Written(Function() Panel.EEPROM(403) = 0 And Panel.EEPROM(404) = 0 And Panel.EEPROM(405) = 0))
        ' Reset zeroes only the counters at 403 to 405; 401 keeps its 1.
        Assert.Equal(1, Panel.EEPROM(401))
    End Sub

    <Fact>
    Public Sub TimersResetWritesZeros()
        For Address As Integer = 378 To 383
            Panel.EEPROM(Address) = 9
        Next
        Read("Information", "Timers")
        Assert.Equal("Reset", OnUI(Function() MainWindow.Button_Download_PreCheck.Text))
        ' Bytes 378 to 383 all hold 9, and the first value reads 9×256+9 = 2313.
        Assert.Equal("2313", Cell(0))
        Update()
        ' Reset writes zeros to all six bytes.
        Assert.True(Written(Function() Enumerable.Range(378, 6).All(Function(a) Panel.EEPROM(a) = 0)))
    End Sub

    <Fact>
    Public Sub VersionIsShownReadOnly()
        Read("Information", "Version")
        Assert.Equal({Panel.Version, Panel.VersionDate}, Values().Select(Function(v) v.Trim()))
        Assert.False(OnUI(Function() MainWindow.Button_Download_PreCheck.Visible))
    End Sub

    <Fact>
    Public Sub SystemTimeIsReadAndSetAndSyncTimeSendsThePCTime()
        Read("Clock", "System Time")
        ' Row 0 of System Time is the year read from the panel's clock.
        Assert.Equal(CStr(Panel.Clock.Year), Cell(0))
        SetCell(0, "2030")
        Dim Sent = Console().Length
        Update()
        Assert.True(WaitFor(Function() Panel.Clock.Year = 2030 And Console().Substring(Sent).Contains("IXSAVIO Clock Updated")))
        Sent = Console().Length
        'At second 59 the second sent, one ahead, carries into the minute
        Assert.True(WaitFor(Function() Now.Second = 59 And Now.Millisecond < 500, 61))
        ' Sync Time is clicked in the first half of second 59, and the panel's clock must then
        ' come within 5 seconds of the PC's.
        ClickMenu("Clock", "Sync Time")
        Assert.True(WaitFor(Function() Math.Abs((Panel.Clock - Now).TotalSeconds) < 5 And Console().Substring(Sent).Contains("IXSAVIO Clock Updated")))
    End Sub
End Class
