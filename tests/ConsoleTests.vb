<Collection("Program")>
Public Class ConsoleTests
    Private ReadOnly Console As _IXSAVIO_RTU.IXSAVIO_AdvancedConsole
    Private ReadOnly Basic As _IXSAVIO_RTU.IXSAVIO_BasicConsole

    Public Sub New()
        Connect()
        ClickMenu("IXSAVIO", "Console")
        Console = OnUI(Function() Global._IXSAVIO_RTU.My.MyProject.Forms.IXSAVIO_AdvancedConsole)
        Basic = OnUI(Function() Global._IXSAVIO_RTU.My.MyProject.Forms.IXSAVIO_BasicConsole)
        ' Turned off here because the first test asserts it stays off until the right key is
        ' given.
        OnUI(Sub() Console.AdvancedConsoleShowBytes = False)
    End Sub

    Private Sub SubmitKey(Key As String)
        OnUI(Sub()
                 Console.TextBox_DevelopmentKey.Text = Key
                 Console.Button_SubmitDevelopmentKey.PerformClick()
             End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheMasterKeyShowsTheFrameBytes()
        Assert.True(OnUI(Function() Console.Visible And Basic.Visible))
        SetMasterKey("")
        ' With the master key blank, each of these four keys must be refused with exactly one
        ' message and leave byte display off.
        For Each Wrong In {"1234", "", "10178", "0"}
            Messages.Clear()
            SubmitKey(Wrong)
            Assert.Equal({"Invalid Development Key"}, WaitMessages(1))
            Assert.False(Console.AdvancedConsoleShowBytes)
        Next
        SetMasterKey("4321")
        SubmitKey("4321")
        Assert.True(Console.AdvancedConsoleShowBytes)
        ' Allows up to 15 for the byte log to show a sent frame and a received frame that share
        ' the same leading bytes.
        Assert.True(WaitFor(Function() Console.RichTextBox1.Text.Contains("(TX) 100 0 80 0 2 1 69 75 79") And Console.RichTextBox1.Text.Contains("(RX) 100 0 80 0 2 1 "), 15))
    End Sub

    <Fact>
    Public Sub ResetKeysNeedsTheDevelopmentKey()
        ' 9 is a marker: it must survive the refused reset and then be overwritten by the accepted
        ' one.
        Panel.EEPROM(384) = 9
        Messages.Clear()
        ClickMenu("Setup", "Reset Keys")
        Assert.Equal({"Invalid Application Rights"}, WaitMessages(1))
        Assert.Equal(9, Panel.EEPROM(384))
        SetMasterKey("4321")
        SubmitKey("4321")
        ClickMenu("Setup", "Reset Keys")
        Assert.True(WaitFor(Function() Panel.EEPROM.Skip(384).Take(15).SequenceEqual(New Byte() {4, 210, 22, 46, 16, 50, 0, 0, 0, 0, 0, 2, 2, 2, 3})))
        Assert.Contains("Security Settings Reset To Factory Default", WaitMessages(2))
    End Sub

    <Fact>
    Public Sub PollingMessagesHideAndShow()
        ClickMenu("IXSAVIO", "Live")
        OnUI(Sub() Basic.HidePollingMessageToolStripMenuItem.PerformClick())
        Assert.True(WaitFor(Function() Console.Label6.Text = "Polling Messages Hidden"))
        OnUI(Sub() Basic.ClearToolStripMenuItem.PerformClick())
        ' Gives polling time to run after the clear, so the absent text means the messages were
        ' hidden, not just not yet sent.
        Wait(2500)
        Assert.DoesNotContain("Polling IXSAVIO Unit Command Sent OK", OnUI(Function() Basic.RichTextBox1.Text))
        OnUI(Sub() Basic.ShowPollingMessagesToolStripMenuItem.PerformClick())
        Assert.True(WaitFor(Function() Console.Label6.Text = "Polling Messages Shown" And Basic.RichTextBox1.Text.Contains("Polling IXSAVIO Unit Command Sent OK")))
        OnUI(Sub() MainWindow.Button_StopLive.PerformClick())
    End Sub
End Class
