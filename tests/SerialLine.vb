Imports System.Diagnostics
Imports System.IO
Imports PanelStandIn

''' <summary>
''' The cable: socat joins a pseudo-terminal pair, the program's end linked as /dev/ttyUSBn so the
''' Port dialog lists it; the panel stand-in answers on the other end.
''' </summary>
Public Module SerialLine
    Public PortName As String
    Public Panel As IXSAVIOPanel
    Private PanelEnd As String
    Private Socat As Process

    Public Sub StartPanel(Optional Image As String = Nothing, Optional ID() As Byte = Nothing, Optional Bootloader As Boolean = False)
        If Socat Is Nothing Then
            Dim Number As Integer = 0
            While File.Exists("/dev/ttyUSB" & Number)
                Number += 1
            End While
            PortName = "/dev/ttyUSB" & Number
            PanelEnd = Path.Combine(Path.GetTempPath(), "ixsavio-panel-" & Process.GetCurrentProcess().Id)
            Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & PortName & " pty,raw,echo=0,link=" & PanelEnd) With {.UseShellExecute = False})
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Socat.Kill()
            While Not File.Exists(PortName) Or Not File.Exists(PanelEnd)
                Threading.Thread.Sleep(50)
            End While
        End If
        StopPanel()
        Panel = New IXSAVIOPanel(PanelEnd, Image, ID, Bootloader)
        Panel.Start()
    End Sub

    Public Sub StopPanel()
        If Panel IsNot Nothing Then Panel.Stop()
    End Sub

    Public Function Connected() As Boolean
        Return Not CType(Field(MainWindow, "Monitoring_Panel_Indicator"), Panel).Visible
    End Function

    ''' <summary>Chooses the panel's port in the program's Port dialog, as a user does.</summary>
    Public Function ChoosePort() As String()
        ClickMenu("IXSAVIO", "Port")
        Dim Dialog = OnUI(Function() Global._IXSAVIO_RTU.My.MyProject.Forms.COM_Settings)
        WaitFor(Function() Dialog.Visible)
        Dim Listed As String() = OnUI(Function() Dialog.ComboBox1.Items.Cast(Of String).ToArray())
        OnUI(Sub()
                 Dialog.ComboBox1.Text = PortName
                 Dialog.Button1.PerformClick()
                 Dialog.Button2.PerformClick()
             End Sub)
        Return Listed
    End Function

    ''' <summary>The program running, the panel answering on the port chosen, and the ping answered.</summary>
    Public Sub Connect()
        ProgramHost.Start()
        Files.Clear()
        If Panel Is Nothing Then StartPanel()
        If Not OnUI(Function() MainWindow.My_Port1.IsOpen AndAlso MainWindow.My_Port1.PortName = PortName) Then ChoosePort()
        Assert.True(WaitFor(AddressOf Connected, 15))
        'The program waits for one reply at a time: start just after a poll is answered, not while one is on the line
        Assert.True(WaitFor(Function() CInt(Field(MainWindow, "pingfeedback")) = 5, 15))
    End Sub

    ''' <summary>Waits until the panel holds what Condition asks and the program has its acknowledgement.</summary>
    Public Function Written(Condition As Func(Of Boolean)) As Boolean
        Return WaitFor(Function() Condition() And Not CBool(Field(MainWindow, "WaitingOnWriteReply")))
    End Function

    ''' <summary>Clicks a picture as a user does, through its Click event.</summary>
    Public Sub ClickPicture(Picture As PictureBox)
        OnUI(Sub() CallPrivate(Picture, "OnClick", EventArgs.Empty))
    End Sub
End Module
