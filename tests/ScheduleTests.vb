Imports System.IO

<Collection("Program")>
Public Class ScheduleTests
    ''' <summary>
    ''' The schedule holds 25 timers of five bytes each from address 251, and one tank byte per
    ''' timer from 560.
    ''' </summary>
    Private Const Timers As Integer = 251, Tanks As Integer = 560
    Private Const SchedulePasskeyLevel As Integer = 384 + 7

    Public Sub New()
        Connect()
        ' Clears the security block left on the shared panel, so no passkey level from another
        ' test stays set.
        Array.Clear(Panel.EEPROM, 384, 15)
    End Sub

    Private Function Grid() As DataGridView
        Return MainWindow.DataGridView_Schedule
    End Function

    Private Function Row(Index As Integer) As String()
        Return OnUI(Function() Grid().Rows(Index).Cells.Cast(Of DataGridViewCell).Take(5).Select(Function(c) CStr(c.Value)).ToArray())
    End Function

    Private Sub SetCell(Index As Integer, Column As Integer, Value As String)
        OnUI(Sub() Grid().Rows(Index).Cells(Column).Value = Value)
    End Sub

    ''' <summary>Views the schedule and waits for both replies: the timers, then their tanks.</summary>
    Private Sub View()
        OnUI(Sub() Grid().Rows.Clear())
        ClickMenu("Schedule", "View")
        Assert.True(WaitFor(Function() MainWindow.ManagedPanel_Schedule.Visible And Grid().Rows.Count = 25))
        'The program asks for the tanks half a second after the timers arrive
        Wait(1500)
    End Sub

    <Fact>
    Public Sub ViewReadsTheTimersAndTheirTanks()
        ' Timer 1 is rota 8 at 07:30 with 09:15 and timer 2 rota 1 at 23:05 with 00:45; the rows
        ' below expect 8 as MTWTF-- and 1 as M------.
        Array.Copy(New Byte() {8, 7, 30, 9, 15, 1, 23, 5, 0, 45}, 0, Panel.EEPROM, Timers, 10)
        Panel.EEPROM(Tanks) = 2
        Panel.EEPROM(Tanks + 1) = 0
        View()
        ' The tanks come in a second reply, so the rows are read only after the first tank cell
        ' fills.
        Assert.True(WaitFor(Function() CStr(Grid().Rows(0).Cells(4).Value) = "2"))
        Assert.Equal({"01", "MTWTF--", "07:30", "09:15", "2"}, Row(0))
        Assert.Equal({"02", "M------", "23:05", "00:45", "Not Set"}, Row(1))
    End Sub

    <Fact>
    Public Sub EditingChecksTheRotaAndTheTimes()
        View()
        Dim Seen As Integer = Messages.Count
        SetCell(2, 1, "MT-----")
        ' A rota the program rejects raises a message and turns the row Off, blanking its times
        ' and making them read-only.
        Assert.StartsWith("Invalid Run Rota", WaitMessages(Seen + 1).Last())
        Assert.Equal({"Off", "", ""}, Row(2).Skip(1).Take(3))
        Assert.True(OnUI(Function() Grid().Rows(2).Cells(2).ReadOnly And Grid().Rows(2).Cells(3).ReadOnly))
        SetCell(2, 1, "-----SS")
        Assert.Equal({"-----SS", "08:00", "08:00"}, Row(2).Skip(1).Take(3))
        ' Each pair is typed|shown: a dot becomes a colon and a bare hour gets :00, so 6 becomes
        ' 06:00; the count check after the loop proves none raised a message.
        For Each Entry In {"7.05|07:05", "9:40|09:40", "21.15|21:15", "6|06:00", "14|14:00"}
            SetCell(2, 2, Entry.Split("|"c)(0))
            Assert.Equal(Entry.Split("|"c)(1), Row(2)(2))
        Next
        Assert.Equal(Seen + 1, Messages.Count)
        SetCell(2, 3, "25:00")
        Assert.StartsWith("Invalid Time Format", WaitMessages(Seen + 2).Last())
        ' An hour past 23 raises a second message and the cell falls back to 00:00.
        Assert.Equal("00:00", Row(2)(3))
    End Sub

    <Fact>
    Public Sub UpdateWritesTheTimersThenTheTanksBehindThePasskey()
        ' Schedule writes need level 1, and the level-1 passkey bytes 384 and 385 hold 0 and 77,
        ' high byte first, so 77 unlocks them.
        Panel.EEPROM(SchedulePasskeyLevel) = 1
        Panel.EEPROM(384) = 0
        Panel.EEPROM(385) = 77
        View()
        SetCell(3, 1, "M-W-F--")
        SetCell(3, 2, "06:10")
        SetCell(3, 3, "01:20")
        OnUI(Sub() Grid().Rows(3).Cells(4).Value = "3")
        OnUI(Sub() MainWindow.Button_UpdateSchedule.PerformClick())
        EnterPasskey("77")
        Assert.True(Written(Function() Panel.EEPROM(Tanks + 3) = 3))
        ' Row 3 starts at 251 + 3 × 5 = 266: M-W-F-- is stored as 11, then 6, 10, 1, 20 for 06:10
        ' and 01:20.
        Assert.Equal({11, 6, 10, 1, 20}, Panel.EEPROM.Skip(Timers + 15).Take(5).Select(Function(b) CInt(b)))
        View()
        Assert.True(WaitFor(Function() CStr(Grid().Rows(3).Cells(4).Value) = "3"))
        Assert.Equal({"04", "M-W-F--", "06:10", "01:20", "3"}, Row(3))
    End Sub

    <Fact>
    Public Sub SetDefaultsWritesTheDefaultRota()
        For Address As Integer = Timers To Timers + 124
            Panel.EEPROM(Address) = 3
        Next
        ClickMenu("Schedule", "Set Defaults")
        Assert.True(Written(Function() Panel.EEPROM(Timers + 124) = 0 And Panel.EEPROM(Tanks + 24) = 0))
        ' The default rota is 8 with 08:00 and 08:00 for timer 1, and zeros for the other 24
        ' timers.
        Assert.Equal({8, 8, 0, 8, 0}, Panel.EEPROM.Skip(Timers).Take(5).Select(Function(b) CInt(b)))
        Assert.True(Panel.EEPROM.Skip(Timers + 5).Take(120).All(Function(b) b = 0))
    End Sub

    <Fact>
    Public Sub ExportThenImportGivesTheSameSchedule()
        Array.Clear(Panel.EEPROM, Timers, 125)
        ' Timer 2 gets rota 10 at 12:00 with 02:30, which exports as MTWTFSS,12:00,02:30, while an
        ' empty timer exports as Off,,.
        Array.Copy(New Byte() {10, 12, 0, 2, 30}, 0, Panel.EEPROM, Timers + 5, 5)
        Panel.EEPROM(Tanks + 1) = 4
        View()
        Assert.True(WaitFor(Function() CStr(Grid().Rows(1).Cells(4).Value) = "4"))
        Dim Saved As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        Files.Enqueue(Saved)
        ClickMenu("Schedule", "Export")
        Dim Lines = File.ReadAllLines(Saved)
        Assert.Equal(25, Lines.Length)
        Assert.Equal("MTWTFSS,12:00,02:30", Lines(1))
        Assert.Equal("Off,,", Lines(0))

        ' A line that is not a schedule entry imports as Off; no tank is imported, so every row
        ' shows Not Set.
        Lines(2) = "not a schedule line"
        Lines(3) = "-T-----,10:00,00:30"
        File.WriteAllLines(Saved, Lines)
        ' Switching to Live first shows that Import itself brings the schedule panel back.
        ClickMenu("IXSAVIO", "Live")
        Files.Enqueue(Saved)
        ClickMenu("Schedule", "Import")
        Assert.True(OnUI(Function() MainWindow.ManagedPanel_Schedule.Visible))
        Assert.Equal({"02", "MTWTFSS", "12:00", "02:30", "Not Set"}, Row(1))
        Assert.Equal({"03", "Off", "", "", "Not Set"}, Row(2))
        Assert.Equal({"04", "-T-----", "10:00", "00:30", "Not Set"}, Row(3))
        OnUI(Sub() MainWindow.Button_StopLive.PerformClick())
        File.Delete(Saved)
    End Sub
End Class
