' STAND-IN: the IXSAVIO control panel, a device that cannot be had here. It sits on the other end
' of the serial line and answers the program's frames (as the IXSAVIO_Send... functions in
' src/EARLForIXSAVIO.PollingAndFrames.vb build them) from its own state: a 768-byte configuration
' EEPROM, a running clock, simulated inputs, run state and menu, an LCD made from that state, a
' version block, the Kapture event log and a bootloader.
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Threading

Public Class IXSAVIOPanel
    Public Const EEPROMSize As Integer = 768
    Public ReadOnly EEPROM(EEPROMSize - 1) As Byte
    Private ReadOnly StartImage(EEPROMSize - 1) As Byte
    Public ReadOnly Analogues(5) As Integer
    Public ReadOnly Digitals(4) As Integer
    'Index into the program's list of system states: 3 standby, 7 running
    Public RunState As Integer = 3
    Public InMenu As Boolean = False
    Public MenuPosition As Integer = 0
    Public ReadOnly MenuItems() As String = {"Clock", "Schedule", "Events", "Reminders", "Info", "Setup", "I/O", "Comms", "OEM"}
    'Kapture log: 8-byte records (year-2000, month, day, hour, minute, reason, value high, low)
    Public ReadOnly Log As New List(Of Byte())
    Public ReadOnly DeviceID() As Byte = {255, 255, 255}
    Public Bootloader As Boolean = False
    'Firmware received by the bootloader: each line's word address and data, in order
    Public ReadOnly Firmware As New List(Of KeyValuePair(Of UInteger, Byte()))
    Public ReadOnly FirmwarePackets As New List(Of Byte())
    'A test may ask the bootloader to answer one packet (by number, from 0) with "send again"
    Public ResendPacket As Integer = -1
    Public ReadOnly Version As String = "IXS 2.2.0"
    Public ReadOnly VersionDate As String = "01/08/2026"

    Private ClockBase As Date = Now
    Private ClockSetAt As Date = Now
    Private ReadOnly Port As SerialPort
    Private Reader As Thread
    Private Running As Boolean
    Private ReadOnly Received As New List(Of Byte)

    Public Sub New(PortName As String, Optional ImageFile As String = Nothing, Optional ID() As Byte = Nothing, Optional InBootloader As Boolean = False)
        Port = New SerialPort(PortName, 9600, Parity.None, 8, StopBits.One) With {.ReadTimeout = 50}
        If ImageFile IsNot Nothing Then
            Dim Image() As Byte = File.ReadAllBytes(ImageFile)
            Array.Copy(Image, StartImage, Math.Min(Image.Length, EEPROMSize))
        End If
        Array.Copy(StartImage, EEPROM, EEPROMSize)
        If ID IsNot Nothing Then Array.Copy(ID, DeviceID, 3)
        Bootloader = InBootloader
    End Sub

    Public Sub Start()
        Port.Open()
        Running = True
        Reader = New Thread(AddressOf Serve) With {.IsBackground = True}
        Reader.Start()
    End Sub

    Public Sub [Stop]()
        Running = False
        Reader.Join()
        Port.Close()
    End Sub

    Public ReadOnly Property Clock As Date
        Get
            Return ClockBase + (Now - ClockSetAt)
        End Get
    End Property

    Private Sub SetClock(Value As Date)
        ClockBase = Value
        ClockSetAt = Now
    End Sub

    Private Sub Serve()
        Dim Chunk(1023) As Byte
        Dim LastAnnounce As Date = Date.MinValue
        While Running
            If Bootloader AndAlso FirmwarePackets.Count = 0 AndAlso Not BootloaderAnswered AndAlso (Now - LastAnnounce).TotalSeconds >= 1 Then
                Send({100, 6, 0, 69, 75, 79})
                LastAnnounce = Now
            End If
            Try
                Dim Count As Integer = Port.Read(Chunk, 0, Chunk.Length)
                Received.AddRange(Chunk.Take(Count))
            Catch ex As TimeoutException
            End Try
            If Bootloader And BootloaderAnswered Then TakePackets() Else TakeFrames()
        End While
    End Sub

    Private Sub Send(Bytes() As Byte)
        Port.Write(Bytes, 0, Bytes.Length)
    End Sub

#Region "Frames"
    Private Sub TakeFrames()
        While Received.Count > 0
            If Received(0) <> 100 Then
                Received.RemoveAt(0)
                Continue While
            End If
            If Received.Count < 3 Then Return
            Dim Memory As Byte = Received(1), Command As Byte = Received(2)
            Dim Total As Integer
            If Memory = 6 Then
                Total = 5
            Else
                Dim LongAddress As Boolean = Memory = 1 And (Command = &H50 Or Command = &H51 Or Command = &H54 Or Command = &H55)
                Dim HeaderLength As Integer = If(LongAddress, 8, 6)
                If Received.Count < HeaderLength Then Return
                Dim CarriesData As Boolean = (Command = &H51 And Memory <= 2) Or (Memory = 2 And Command = &H52)
                Total = HeaderLength + If(CarriesData, CInt(Received(HeaderLength - 1)), 0) + 3
            End If
            If Received.Count < Total Then Return
            If Received(Total - 3) <> 69 Or Received(Total - 2) <> 75 Or Received(Total - 1) <> 79 Then
                Received.RemoveAt(0)
                Continue While
            End If
            Dim Frame() As Byte = Received.Take(Total).ToArray()
            Received.RemoveRange(0, Total)
            Answer(Frame)
        End While
    End Sub

    Private Shared Function Framed(Header As IEnumerable(Of Byte), Data As IEnumerable(Of Byte)) As Byte()
        Return Header.Concat(Data).Concat({69, 75, 79}).ToArray()
    End Function

    Private Sub Answer(Frame() As Byte)
        Dim Memory As Byte = Frame(1), Command As Byte = Frame(2)
        Dim Header() As Byte = Frame.Take(6).ToArray()
        Dim Address As Integer = Frame(3) * 256 + Frame(4)
        Dim Count As Integer = If(Frame.Length > 5, Frame(5), 0) 'the answer to the bootloader is 5 bytes
        Dim Acknowledge() As Byte = Framed(Header, {})
        Select Case Memory
            Case 0 'configuration EEPROM
                If Command = &H50 Then
                    Send(Framed(Header, Enumerable.Range(Address, Count).Select(Function(a) If(a < EEPROMSize, EEPROM(a), CByte(0)))))
                ElseIf Command = &H51 Then
                    For i As Integer = 0 To Count - 1
                        If Address + i < EEPROMSize Then EEPROM(Address + i) = Frame(6 + i)
                    Next
                    Send(Acknowledge)
                End If
            Case 1 'Kapture log
                AnswerKapture(Frame, Command)
            Case 2 'clock and simulated inputs
                If Command = &H50 Then
                    Send(Framed(Header, ClockBytes(Clock)))
                ElseIf Command = &H51 Then
                    Dim Year As Integer = 2000 + Frame(6) * 256 + Frame(7)
                    Try
                        SetClock(New Date(Year, Frame(8), Frame(9), Frame(10), Frame(11), Frame(12)))
                    Catch ex As ArgumentOutOfRangeException
                    End Try
                    Send(Acknowledge)
                ElseIf Command = &H52 Then
                    For i As Integer = 0 To 5
                        SetInput(5 + i, Frame(6 + i * 2) * 256 + Frame(7 + i * 2))
                    Next
                    For i As Integer = 0 To 4
                        SetInput(i, Frame(18 + i))
                    Next
                    Send(Acknowledge)
                End If
            Case 3 'commands, the code in the address low byte
                Select Case Frame(4)
                    Case 1 : InMenu = True
                    Case 2 : InMenu = False
                    Case 3 : If InMenu Then MenuPosition = (MenuPosition + MenuItems.Length - 1) Mod MenuItems.Length
                    Case 4 : If InMenu Then MenuPosition = (MenuPosition + 1) Mod MenuItems.Length
                    Case 5 : If Not InMenu Then SetRunState(7)
                    Case 6 : SetRunState(3)
                    Case 9 : Reboot()
                    Case 10 : Array.Copy(StartImage, EEPROM, EEPROMSize)
                End Select
                Send(Acknowledge)
            Case 4 'LCD
                Send(Framed(Header, Encoding.ASCII.GetBytes(String.Concat(LCD().Select(Function(l) l.PadRight(20).Substring(0, 20))))))
            Case 5 'version block
                Dim Block(39) As Byte
                Encoding.ASCII.GetBytes(Version.PadRight(10), 0, 10, Block, 10)
                Encoding.ASCII.GetBytes(VersionDate.PadRight(10), 0, 10, Block, 30)
                Send(Framed(Header, Block))
            Case 6 'the program's answer to the bootloader
                If Bootloader Then
                    BootloaderAnswered = True
                    Send({62})
                End If
        End Select
    End Sub

    Public Shared Function ClockBytes(Time As Date) As Byte()
        Dim Weekday As Integer = If(Time.DayOfWeek = DayOfWeek.Sunday, 7, CInt(Time.DayOfWeek))
        Return {CByte((Time.Year - 2000) \ 256), CByte((Time.Year - 2000) Mod 256), CByte(Time.Month), CByte(Time.Day),
                CByte(Time.Hour), CByte(Time.Minute), CByte(Time.Second), CByte(Weekday)}
    End Function

    ''' <summary>The four 20-character lines the panel's LCD shows.</summary>
    Public Function LCD() As String()
        Dim Time As Date = Clock
        Dim States() As String = {"Initialising", "Emergency Stop", "E-Stop Reset", "Standby", "Prestart", "Starting", "Manifold", "Running"}
        Dim Third As String = If(InMenu, "Menu: " & MenuItems(MenuPosition), "AI1 " & Analogues(0).ToString("0000") & " AI2 " & Analogues(1).ToString("0000"))
        Return {Time.ToString("dd/MM/yy    HH:mm:ss"),
                "State: " & If(RunState < States.Length, States(RunState), RunState.ToString()),
                Third,
                "DI " & String.Concat(Digitals.Select(Function(d) d.ToString())) & " AI3 " & Analogues(2).ToString("0000")}
    End Function

    Private Sub Reboot()
        InMenu = False
        MenuPosition = 0
        Array.Clear(Analogues, 0, Analogues.Length)
        Array.Clear(Digitals, 0, Digitals.Length)
        SetRunState(0)
        SetRunState(3)
    End Sub
#End Region

#Region "Kapture"
    Private Sub SetRunState(State As Integer)
        If State = RunState Then Return
        RunState = State
        AddRecord(19, State)
    End Sub

    'Inputs 0 to 4 are the digitals, 5 to 10 the analogues, as the Kapture reasons number them
    Private Sub SetInput(Reason As Integer, Value As Integer)
        If Reason < 5 Then
            If Digitals(Reason) = Value Then Return
            Digitals(Reason) = Value
        Else
            If Analogues(Reason - 5) = Value Then Return
            Analogues(Reason - 5) = Value
        End If
        AddRecord(Reason, Value)
    End Sub

    Public Sub AddRecord(Reason As Integer, Value As Integer)
        Dim Time As Date = Clock
        SyncLock Log
            Log.Add({CByte(Time.Year - 2000), CByte(Time.Month), CByte(Time.Day), CByte(Time.Hour), CByte(Time.Minute), CByte(Reason), CByte(Value \ 256), CByte(Value Mod 256)})
        End SyncLock
    End Sub

    Private Function Record(Index As Long) As Byte()
        SyncLock Log
            If Index >= 0 And Index < Log.Count Then Return Log(Index)
        End SyncLock
        Return {255, 255, 255, 255, 255, 255, 255, 255}
    End Function

    Private Shared Function Big(Value As Long) As Byte()
        Return {CByte((Value >> 24) And 255), CByte((Value >> 16) And 255), CByte((Value >> 8) And 255), CByte(Value And 255)}
    End Function

    Private Sub AnswerKapture(Frame() As Byte, Command As Byte)
        Dim LongAddress As Long = (CLng(Frame(3)) << 24) + (CLng(Frame(4)) << 16) + (CLng(Frame(5)) << 8) + Frame(6)
        Select Case Command
            Case &H50 'one flash byte
                Send(Framed(Frame.Take(8), {Record(LongAddress \ 8)(LongAddress Mod 8)}))
            Case &H51, &H55
                Send(Framed(Frame.Take(8), {}))
            Case &H52 'device ID
                Send(Framed({100, 1, &H52, 0, 0, 1}, DeviceID))
            Case &H53 'erase
                SyncLock Log
                    Log.Clear()
                End SyncLock
                Send(Framed(Frame.Take(6), {}))
            Case &H54 'records from a record number
                Dim Records As New List(Of Byte)
                For i As Integer = 0 To Frame(7) - 1
                    Records.AddRange(Record(LongAddress + i))
                Next
                Send(Framed(Frame.Take(8), Records))
            Case &H56 'record count, write position and ID
                Dim Count As Integer = Log.Count
                Send(Framed({100, 1, &H56}, Big(Count).Concat(Big(Count * 8)).Concat(DeviceID)))
            Case &H58 'download all: the program reopens at 56000 baud, then the raw log follows
                Send(Framed(Frame.Take(6), {}))
                Thread.Sleep(1500)
                Dim All() As Byte
                SyncLock Log
                    All = Log.SelectMany(Function(r) r).ToArray()
                End SyncLock
                Send(All)
        End Select
    End Sub
#End Region

#Region "Bootloader"
    Private BootloaderAnswered As Boolean = False

    'Packets: length (2 bytes, whole packet), then per line a word address (4), length and data, then 13
    Private Sub TakePackets()
        While Received.Count >= 2
            Dim Length As Integer = Received(0) * 256 + Received(1)
            If Received.Count < Length Then Return
            Dim Packet() As Byte = Received.Take(Length).ToArray()
            Received.RemoveRange(0, Length)
            Dim Number As Integer = FirmwarePackets.Count
            If Number = ResendPacket Then
                ResendPacket = -1
                Send({33})
                Continue While
            End If
            FirmwarePackets.Add(Packet)
            Dim Position As Integer = 2
            Dim Finished As Boolean = False
            While Position < Length - 1
                Dim Address As UInteger = (CUInt(Packet(Position)) << 24) + (CUInt(Packet(Position + 1)) << 16) + (CUInt(Packet(Position + 2)) << 8) + Packet(Position + 3)
                Dim Count As Integer = Packet(Position + 4)
                If Address = 0 And Count = 0 Then Finished = True
                If Count > 0 Then Firmware.Add(New KeyValuePair(Of UInteger, Byte())(Address, Packet.Skip(Position + 5).Take(Count).ToArray()))
                Position += 5 + Count
            End While
            If Finished Then
                Bootloader = False
            Else
                Send({62})
            End If
        End While
    End Sub
#End Region

End Class
