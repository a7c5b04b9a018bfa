<Collection("Program")>
Public Class PanelTests

    Public Sub New()
        ProgramHost.Start()
        If Panel Is Nothing Then StartPanel()
    End Sub

    <Fact>
    Public Sub PortDialogListsChoosesAndSavesThePanelPort()
        Dim Listed As String() = ChoosePort()
        Assert.Contains(PortName, Listed)
        ' Reload rereads the stored settings, so the check below proves the port was saved and not
        ' only held in memory.
        Global._IXSAVIO_RTU.My.MySettings.Default.Reload()
        Assert.Equal(PortName, Global._IXSAVIO_RTU.My.MySettings.Default.Port)
        Assert.True(OnUI(Function() MainWindow.My_Port1.IsOpen AndAlso MainWindow.My_Port1.PortName = PortName))
    End Sub

    <Fact>
    Public Sub ConnectionBannerFollowsThePanel()
        Connect()
        StopPanel()
        ' Connected means the monitoring indicator is hidden; with the panel stopped, the program
        ' must show it again and write Not Connected within 15 seconds.
        Assert.True(WaitFor(Function() Not Connected() AndAlso MainWindow.RichTextBox_LCD.Text.Contains("Not Connected!"), 15))
        StartPanel()
        Assert.True(WaitFor(AddressOf Connected, 15))
    End Sub

    <Fact>
    Public Sub LiveShowsThePanelLCDAndItsKeysReachThePanel()
        Connect()
        ClickMenu("IXSAVIO", "Live")
        Assert.True(OnUI(Function() MainWindow.ManagedPanel_RTU.Visible))
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("State: Standby")))
        ClickControl("<SUBAPP>Live<ITEM>Enter Menu<END>")
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("Menu: Clock")))
        ClickPicture(MainWindow.PictureBox_Down)
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("Menu: Schedule")))
        ClickPicture(MainWindow.PictureBox_Up)
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("Menu: Clock")))
        ClickControl("<SUBAPP>Live<ITEM>Exit Menu<END>")
        Assert.True(WaitFor(Function() Not Panel.InMenu))
        ClickPicture(MainWindow.PictureBox_Go)
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("State: Running")))
        ClickPicture(MainWindow.PictureBox_Stop)
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("State: Standby")))
        OnUI(Sub() MainWindow.Button_StopLive.PerformClick())
        ' Stop Live must leave ConnectedRequest False.
        Assert.False(OnUI(Function() CBool(Field(MainWindow, "ConnectedRequest"))))
    End Sub

    <Fact>
    Public Sub RebootRestartsAndFactoryResetRestoresThePanel()
        Connect()
        Panel.EEPROM(5) = 99
        ClickMenu("IXSAVIO", "Reboot")
        ' The reboot shows only in the panel's log, as a record holding 19 at index 5 and 0 at
        ' index 7.
        Assert.True(WaitFor(Function() Panel.Log.Any(Function(r) r(5) = 19 And r(7) = 0)))
        ' Answers the factory-reset confirmation with OK; the reset is then seen as EEPROM 5 going
        ' back from 99 to 0.
        Answers.Enqueue(DialogResult.OK)
        ClickMenu("Setup", "Factory Reset")
        Assert.True(WaitFor(Function() Panel.EEPROM(5) = 0))
        Assert.Contains("IXSAVIO Settings Reset to Factory Default", Messages)
    End Sub

    <Fact>
    Public Sub SimulationSendsTheInputsUntilStopped()
        Connect()
        ClickMenu("I/O", "Simulation")
        Assert.True(OnUI(Function() MainWindow.ManagedPanel1_ANALOGUEEMULATOR.Visible))
        OnUI(Sub()
                 MainWindow.TrackBar1.Value = 700
                 MainWindow.CheckBox2.Checked = True
                 MainWindow.Button_TXAnalogues.PerformClick()
             End Sub)
        ' The slider puts 700 in the first analogue and the second check box sets the second
        ' digital, as the panel receives them.
        Assert.True(WaitFor(Function() Panel.Analogues(0) = 700 And Panel.Digitals(1) = 1))
        Assert.True(WaitFor(Function() CType(Field(MainWindow, "Simulation_Panel_Indicator"), Panel).Visible))
        OnUI(Sub() MainWindow.Button_TXAnalogues.PerformClick())
        Assert.False(OnUI(Function() MainWindow.Timer_TXSimulated.Enabled))
        ClickMenu("IXSAVIO", "Live")
        ' Live shows the same values the panel received: AI1 0700, and DI 01000 with the second
        ' digital set.
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("AI1 0700") And MainWindow.RichTextBox_LCD.Text.Contains("DI 01000")))
        OnUI(Sub() MainWindow.Button_StopLive.PerformClick())
    End Sub
End Class
