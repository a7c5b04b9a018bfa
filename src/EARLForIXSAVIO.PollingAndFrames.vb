' Drives a serial link to an IXSAVIO unit from a Windows Forms window: a once-a-second timer polls
' or pings the unit, pages an in-memory EEPROM image out to it and updates indicators from shared
' flags. Outgoing frames are built by the IXSAVIO_Send functions. Each frame starts with &H64 and
' ends with a fixed three-byte trailer, and most of these functions open My_Port1 on demand and
' refuse to send while WaitingOnWriteReply is set. When ReadAndWriteToIXSAVIOImage is set, the
' memory-type-0 read and write act on EEPROMReadBuffer and leave a ready-made reply in
' SerialInBytes for normal decoding. pingfeedback works as a seconds countdown that gates pings
' and the disconnected display.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Zero-based index of the EEPROM page the timer sends next. Values 0 to 7 select a fixed start
    ''' address, and once it reaches EEPROM_EEPROMPAGES the timer treats the upload as finished.
    ''' This file only reads it.
    ''' </summary>
    Dim CurrentEEPROMWriteMessage As UInt16

#Region "IXSAVIO Functions"

    ''' <summary>
    ''' Runs each second and does several jobs in order: count down pingfeedback, send the poll
    ''' frame while connected, ping when fully idle, send the next EEPROM page, then refresh panel
    ''' indicators and LCD text from the flags. Later blocks read flags that earlier blocks change
    ''' in the same tick, so reordering them changes what the user sees for that second.
    ''' </summary>
    Private Sub Timer_1s_Tick(sender As Object, e As EventArgs) Handles Timer_1s.Tick

        ' pingfeedback is a seconds countdown that stops at zero. It is set to 60, 5 or 0
        ' elsewhere in this file, and zero is what shows "Not Connected!" below.
        If pingfeedback > 0 Then pingfeedback -= 1

        If ConnectedRequest Then
            ' Poll frame: memory type 4, command &H50, address 0,0, count &H50 (80 bytes). A
            ' failure is always logged, while success is logged only when the console does not
            ' hide polling messages.
            If IXSAVIO_SendUSBRead(&H4, &H50, &H0, &H0, &H50) Then

                If IXSAVIO_BasicConsole.Hide_Polling_Message = False Then
                    WriteToConsole("Polling IXSAVIO Unit Command Sent OK", False)
                End If

            Else

                WriteToConsole("Polling IXSAVIO Unit Command Failed to Send", False)

            End If
        End If

        ' A ping goes out only when the diagnostic panel is hidden, polling and simulation are
        ' off, and no write, image edit, firmware upload or write reply is in progress.
        ' pingfeedback must also have fallen below 3, so after it is set higher the pings pause
        ' until it counts down.
        If ManagedPanel_Diagnostic.Visible = False Then
            If ConnectedRequest = False And Timer_TXSimulated.Enabled = False Then
                If WriteEEPROMRequest = False And ReadAndWriteToIXSAVIOImage = False And IXSAVIOImageAvailable = False And EKORTU_Ready = False And WaitingOnWriteReply = False Then
                    If pingfeedback < 3 Then
                        ' Ping frame: memory type 0, command &H50, address 0,2, one byte.
                        If IXSAVIO_SendUSBRead(&H0, &H50, &H0, &H2, &H1) = False Then
                            WriteToConsole("Ping Request Failed To Send - Check Coms Port Connections", False)
                        End If
                    End If
                End If
            End If
        End If

        If WriteEEPROMRequest Then

            ' The loop runs WaitingOnWriteResponseCount + 1 times, and the count wraps from 3 back
            ' to 0. The label therefore cycles through one to four dots, one step per tick.
            Dim ProgressDots As String = ""
            For i As Integer = 0 To WaitingOnWriteResponseCount
                ProgressDots += "."
            Next

            WaitingOnWriteResponseCount += 1
            If WaitingOnWriteResponseCount > 3 Then WaitingOnWriteResponseCount = 0

            ' Page numbers are shown one-based, so index 0 reads "Page 1 of N".
            Dim ProgressMessage As String = "Writing to device, Page " & (CurrentEEPROMWriteMessage + 1).ToString & " of " & EEPROM_EEPROMPAGES.ToString

            If CurrentEEPROMWriteMessage < EEPROM_EEPROMPAGES Then IXSAVIOReadWrite_Panel_Label.Text = ProgressMessage & ProgressDots

            ' The flag is cleared before the page is built. One page frame goes out each time the
            ' flag is set, however many ticks pass while it stays clear.
            If SendNextEEPROMWriteRequestMessage Then
                SendNextEEPROMWriteRequestMessage = False

                Dim AddressMSB As UInt16
                Dim AddressLSB As UInt16
                Dim PageBytes As UInt16

                ' Each page starts 100 bytes after the previous one, and the start is split into
                ' high and low address bytes. For page 3, 300 gives MSB Int(300/256)=1 and LSB
                ' 300-256=44. Page 7 starts at 700 (MSB 2, LSB 188) and carries the rest of the
                ' image up to and including byte EEPROM_CONFIGBYTESEND. An index above 7 matches
                ' no case, leaving address and count at zero.
                Select Case CurrentEEPROMWriteMessage
                    Case 0
                        AddressMSB = Int(0 / 256)
                        AddressLSB = 0 - Int(AddressMSB * 256)
                        PageBytes = 100
                    Case 1
                        AddressMSB = Int(100 / 256)
                        AddressLSB = 100 - Int(AddressMSB * 256)
                        PageBytes = 100
                    Case 2
                        AddressMSB = Int(200 / 256)
                        AddressLSB = 200 - Int(AddressMSB * 256)
                        PageBytes = 100
                    Case 3
                        AddressMSB = Int(300 / 256)
                        AddressLSB = 300 - Int(AddressMSB * 256)
                        PageBytes = 100
                    Case 4
                        AddressMSB = Int(400 / 256)
                        AddressLSB = 400 - Int(AddressMSB * 256)
                        PageBytes = 100
                    Case 5
                        AddressMSB = Int(500 / 256)
                        AddressLSB = 500 - Int(AddressMSB * 256)
                        PageBytes = 100
                    Case 6
                        AddressMSB = Int(600 / 256)
                        AddressLSB = 600 - Int(AddressMSB * 256)
                        PageBytes = 100
                    Case 7
                        AddressMSB = Int(700 / 256)
                        AddressLSB = 700 - Int(AddressMSB * 256)
                        PageBytes = EEPROM_CONFIGBYTESEND - 700 + 1
                End Select

                ' The page is copied from EEPROMReadBuffer into SerialData_DataToWrite, which
                ' IXSAVIO_SendUSBWrite reads from index 0 as its payload.
                For i As Integer = 0 To PageBytes - 1
                    SerialData_DataToWrite(i) = EEPROMReadBuffer(AddressMSB * 256 + AddressLSB + i)
                Next

                ' Blocks the calling thread for 250 ms before each page frame or the completion
                ' step.
                System.Threading.Thread.Sleep(250)

                If CurrentEEPROMWriteMessage < EEPROM_EEPROMPAGES Then

                    WriteToConsole(ProgressMessage, False)

                    ' A memory type 0, command &H51 write sets WaitingOnWriteReply inside
                    ' IXSAVIO_SendUSBWrite, and the send functions that check that flag refuse to
                    ' send until it is cleared. A failed send clears WriteEEPROMRequest, which
                    ' ends the upload at the current page.
                    If IXSAVIO_SendUSBWrite(&H0, &H51, AddressMSB, AddressLSB, PageBytes) Then
                        pingfeedback = 60
                    Else
                        WriteToConsole("Failed Writing to device, Page " & (CurrentEEPROMWriteMessage + 1).ToString & " off " & EEPROM_EEPROMPAGES.ToString, False)
                        WriteToConsole("Process aborted", False)
                        pingfeedback = 0
                        WriteEEPROMRequest = False
                    End If

                Else

                    ' Completion resets the image state so the panel stops showing the loaded
                    ' file, then asks the unit to reboot with memory type 3, LSB 9. That reboot
                    ' frame passes the same send checks, so it fails while a write reply is still
                    ' awaited.
                    WriteToConsole("IXSAVIO Image Upload Completed", False)
                    IXSAVIOReadWrite_Panel_Label.Text = "IXSAVIO Image Upload Completed"
                    pingfeedback = 5
                    WriteEEPROMRequest = False
                    IXSAVIOImageAvailable = False
                    BufferImageFile = "Not Available"

                    If IXSAVIO_SendUSBRead(&H3, &H0, &H0, &H9, &H0) Then
                        WriteToConsole("System Reboot Request Sent OK", False)
                        MsgBox("IXSAVIO Image downloaded and System Rebooted", MsgBoxStyle.OkOnly)
                    Else
                        WriteToConsole("System Reboot Request Failed to Send", False)
                        MsgBox("IXSAVIO Image downloaded, Manual Restart of IXSAVIO Panel is required", MsgBoxStyle.OkOnly)
                    End If

                End If
            End If
        End If

        If EKORTU_Ready = True Then
            If Firmware_Upload_Panel_Indicator.Visible = False Then Firmware_Upload_Panel_Indicator.Visible = True
        Else
            If Firmware_Upload_Panel_Indicator.Visible Then Firmware_Upload_Panel_Indicator.Visible = False
        End If

        ' "Not Connected!" is written only when no image edit or firmware upload is active and
        ' pingfeedback has run down to zero.
        If ReadAndWriteToIXSAVIOImage = False And EKORTU_Ready = False Then
            If pingfeedback = 0 Then
                RichTextBox_LCD.Text = Environment.NewLine & "   Not Connected!   "
                If Monitoring_Panel_Indicator.Visible = False Then Monitoring_Panel_Indicator.Visible = True
            End If
        Else
            If Monitoring_Panel_Indicator.Visible Then Monitoring_Panel_Indicator.Visible = False
        End If

        ' Without a loaded image, the chip picture shows while a write reply is awaited or while
        ' pingfeedback is still above zero, and the panel hides once the countdown ends. With an
        ' image loaded, the disk picture and file name show unless a write is running.
        If IXSAVIOImageAvailable = False Then
            If WaitingOnWriteReply Then
                IXSAVIOReadWrite_Picturebox.Image = Global._IXSAVIO_RTU.My.Resources.Resources.Chip
                IXSAVIOReadWrite_Panel_Label.Text = "Downloading To IXSAVIO"
                IXSAVIOReadWrite_Panel_Indicator.Visible = True
            Else
                If pingfeedback = 0 Then
                    IXSAVIOReadWrite_Panel_Indicator.Visible = False
                Else
                    IXSAVIOReadWrite_Picturebox.Image = Global._IXSAVIO_RTU.My.Resources.Resources.Chip
                    IXSAVIOReadWrite_Panel_Label.Text = "Download complete"
                End If
            End If
        Else
            If WriteEEPROMRequest = False Then
                IXSAVIOReadWrite_Picturebox.Image = Global._IXSAVIO_RTU.My.Resources.Resources.disk
                ' GetFileName strips the folder, so only the file name of BufferImageFile appears
                ' in the label.
                If pingfeedback = 0 Then IXSAVIOReadWrite_Panel_Label.Text = "Image (" & System.IO.Path.GetFileName(BufferImageFile) & ") Use Upload to apply changes, export image when complete to save."
            Else
                IXSAVIOReadWrite_Picturebox.Image = Global._IXSAVIO_RTU.My.Resources.Resources.Chip
            End If
            RichTextBox_LCD.Text = Environment.NewLine & "  Editing Profile.  "
        End If

        If Timer_TXSimulated.Enabled Then
            Simulation_Panel_Indicator.Visible = True
        Else
            Simulation_Panel_Indicator.Visible = False
        End If

    End Sub

#End Region

#Region "Manual Control Buttons"

    ''' <summary>
    ''' Each manual button sends one memory-type-3 command frame with the action in the low address
    ''' byte: 3 up, 4 down, 6 stop, 5 go. ConnectedRequest is cleared for the send and restored
    ''' afterwards, so the polling state from before the click is kept whether or not the send
    ''' succeeds.
    ''' </summary>
    Private Sub Button_NavUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ConnectedRequestCache As Boolean = ConnectedRequest
        ConnectedRequest = False

        If IXSAVIO_SendUSBRead(&H3, &H0, &H0, &H3, &H0) Then

            WriteToConsole("Navigate Up Sent OK", False)

        Else

            WriteToConsole("Navigate Up Failed to Send", False)

        End If
        ConnectedRequest = ConnectedRequestCache

    End Sub

    Private Sub Button_NavDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ConnectedRequestCache As Boolean = ConnectedRequest
        ConnectedRequest = False

        If IXSAVIO_SendUSBRead(&H3, &H0, &H0, &H4, &H0) Then

            WriteToConsole("Navigate Down Sent OK", False)

        Else

            WriteToConsole("Navigate Down Failed to Send", False)

        End If
        ConnectedRequest = ConnectedRequestCache
    End Sub

    Private Sub Button_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ConnectedRequestCache As Boolean = ConnectedRequest
        ConnectedRequest = False

        If IXSAVIO_SendUSBRead(&H3, &H0, &H0, &H6, &H0) Then

            WriteToConsole("Process Stop Sent OK", False)

        Else

            WriteToConsole("Process Stop Failed to Send", False)

        End If
        ConnectedRequest = ConnectedRequestCache
    End Sub

    Private Sub Button_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ConnectedRequestCache As Boolean = ConnectedRequest
        ConnectedRequest = False

        If IXSAVIO_SendUSBRead(&H3, &H0, &H0, &H5, &H0) Then

            WriteToConsole("Process Go Sent OK", False)

        Else

            WriteToConsole("Process Go Failed to Send", False)

        End If
        ConnectedRequest = ConnectedRequestCache
    End Sub

    ''' <summary>
    ''' The Button_* handlers have no Handles clause, and these picture-box clicks forward to them
    ''' with the same arguments.
    ''' </summary>
    Private Sub PictureBox_Go_Click(sender As Object, e As EventArgs) Handles PictureBox_Go.Click
        Button_Go_Click(sender, e)
    End Sub

    Private Sub PictureBox_Up_Click(sender As Object, e As EventArgs) Handles PictureBox_Up.Click
        Button_NavUp_Click(sender, e)
    End Sub

    Private Sub PictureBox_Down_Click(sender As Object, e As EventArgs) Handles PictureBox_Down.Click
        Button_NavDown_Click(sender, e)
    End Sub

    Private Sub PictureBox_Stop_Click(sender As Object, e As EventArgs) Handles PictureBox_Stop.Click
        Button_Stop_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Clearing ConnectedRequest ends the once-a-second poll frames in Timer_1s_Tick and, when the
    ''' other idle conditions hold, lets pings resume.
    ''' </summary>
    Private Sub Button_StopLive_Click(sender As Object, e As EventArgs) Handles Button_StopLive.Click
        PictureBox2.Image = Global._IXSAVIO_RTU.My.Resources.Resources.Not_Available
        SwitchPage(7)
        ConnectedRequest = False
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the schedule grid with 25 rows numbered "01" to "25". The first row gets the
    ''' pattern at index 8, "MTWTF--", and every other row gets "Off"; all rows get 08:00 in both
    ''' time columns.
    ''' </summary>
    Private Sub Schedule_LoadDefault()
        Dim Default_Events() As String = {"Off", "M------", "-T-----", "--W----", "---T---", "----F--", "-----S-", "------S", "MTWTF--", "-----SS", "MTWTFSS", "M-W-F--"}

        DataGridView_Schedule.Rows.Clear()


        For iCounter As Integer = 0 To 24
            DataGridView_Schedule.Rows.Add()

            ' Rows 0 to 8 get a leading zero so labels stay two characters. For example, row 8
            ' shows "09" and row 9 shows "10".
            If iCounter < 9 Then
                DataGridView_Schedule.Rows(iCounter).Cells(0).Value = "0" & (iCounter + 1).ToString
            Else
                DataGridView_Schedule.Rows(iCounter).Cells(0).Value = (iCounter + 1).ToString
            End If

            If iCounter = 0 Then
                DataGridView_Schedule.Rows(iCounter).Cells(1).Value = Default_Events(8)
                DataGridView_Schedule.Rows(iCounter).Cells(2).Value = "08:00"
                DataGridView_Schedule.Rows(iCounter).Cells(3).Value = "08:00"

            Else

                DataGridView_Schedule.Rows(iCounter).Cells(1).Value = Default_Events(0)
                DataGridView_Schedule.Rows(iCounter).Cells(2).Value = "08:00"
                DataGridView_Schedule.Rows(iCounter).Cells(3).Value = "08:00"

            End If
        Next

    End Sub

#Region "IXSAVIO Communications"

    ''' <summary>
    ''' Sends a nine-byte read request: &amp;H64, memory type, command, start high and low bytes,
    ''' byte count, then the trailer. Returns False when a write reply is still awaited, the port
    ''' cannot be opened or the write throws. In image mode the port is not touched: for memory type
    ''' 0 the requested bytes are served from EEPROMReadBuffer as a reply, and any other memory type
    ''' returns False.
    ''' </summary>
    Private Function IXSAVIO_SendUSBRead(ByVal MemoryType As Byte, ByVal CommandByte As Byte, ByVal StartMSB As Byte, ByVal StartLSB As Byte, ByVal QuantityBytes As Byte) As Boolean

        If WaitingOnWriteReply Then Return False

        If ReadAndWriteToIXSAVIOImage = False Then
            ' The port is opened lazily with the name from My.Settings.Port, and an open failure
            ' is reported only as False.
            If My_Port1.IsOpen = False Then
                Try
                    My_Port1.PortName = My.Settings.Port
                    My_Port1.Open()
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If


        ' The buffer holds 256 bytes, but only the first length bytes are sent.
        Dim bytestosend(255) As Byte
        bytestosend(0) = &H64
        bytestosend(1) = MemoryType
        bytestosend(2) = CommandByte
        bytestosend(3) = StartMSB
        bytestosend(4) = StartLSB
        bytestosend(5) = QuantityBytes
        bytestosend(6) = &H45
        bytestosend(7) = &H4B
        bytestosend(8) = &H4F
        Dim length As Integer = 9
        Dim DebugString As String

        'Debug Printout

        DebugString = "(TX) "

        ' Bytes are logged in decimal separated by spaces, and Mid drops the trailing space.
        For i As Integer = 0 To length - 1
            DebugString += bytestosend(i).ToString & " "
        Next

        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then WriteToConsole(Mid(DebugString, 1, DebugString.Length - 1), False)

        If ReadAndWriteToIXSAVIOImage = False Then
            Try
                My_Port1.Write(bytestosend, 0, length)
            Catch ex As Exception
                Return False
            End Try

            Return True
        Else

            'Write Ack and requested data into the SerialDataIn Buffer - So decoding can be done in same way - Could always place this in one function

            If bytestosend(1) = &H0 Then

                ' The reply echoes the six header bytes, then the requested bytes, then the
                ' trailer, in the same layout the decoder reads. For StartMSB 1, StartLSB 44 and
                ' count 100, it copies EEPROMReadBuffer(300) to (399) into SerialInBytes(6) to
                ' (105). The trailer goes at 106 to 108, SerialInLength becomes 109 and RXCount is
                ' reset to 0.
                For i As Integer = 0 To 5
                    SerialInBytes(i) = bytestosend(i)
                Next
                Dim Address As Integer
                Address = StartMSB * 256 + StartLSB
                For i As Integer = 0 To bytestosend(5) - 1
                    SerialInBytes(6 + i) = EEPROMReadBuffer(Address + i)
                Next
                SerialInBytes(6 + QuantityBytes) = &H45
                SerialInBytes(7 + QuantityBytes) = &H4B
                SerialInBytes(8 + QuantityBytes) = &H4F

                SerialInLength = bytestosend(5) + 9
                RXCount = 0

                Return True

            End If

        End If


        Return False
    End Function

    ''' <summary>
    ''' Same as IXSAVIO_SendUSBRead but with a 4-byte address, making an 11-byte frame. In image
    ''' mode it always returns False and sends nothing.
    ''' </summary>
    Private Function IXSAVIO_SendUSBEEPROMRead(ByVal MemoryType As Byte, ByVal CommandByte As Byte, ByVal StartB1 As Byte, ByVal StartB2 As Byte, ByVal StartB3 As Byte, ByVal StartB4 As Byte, ByVal QuantityBytes As Byte) As Boolean

        If WaitingOnWriteReply Then Return False

        If ReadAndWriteToIXSAVIOImage = False Then
            If My_Port1.IsOpen = False Then
                Try
                    My_Port1.PortName = My.Settings.Port
                    My_Port1.Open()
                Catch ex As Exception
                    Return False
                End Try

            End If
        End If


        ' Bytes 3 to 6 carry the four address bytes in the order passed, and byte 7 carries the
        ' count.
        Dim bytestosend(255) As Byte

        bytestosend(0) = &H64
        bytestosend(1) = MemoryType
        bytestosend(2) = CommandByte
        bytestosend(3) = StartB1
        bytestosend(4) = StartB2
        bytestosend(5) = StartB3
        bytestosend(6) = StartB4
        bytestosend(7) = QuantityBytes
        bytestosend(8) = &H45
        bytestosend(9) = &H4B
        bytestosend(10) = &H4F

        Dim length As Integer = 11
        Dim DebugString As String

        'Debug Printout

        DebugString = "(TX) "

        For i As Integer = 0 To length - 1
            DebugString += bytestosend(i).ToString & " "
        Next

        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then WriteToConsole(Mid(DebugString, 1, DebugString.Length - 1), False)

        If ReadAndWriteToIXSAVIOImage = False Then

            Try
                My_Port1.Write(bytestosend, 0, length)
            Catch ex As Exception
                Return False
            End Try

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Sends a write frame: the same six header bytes as a read, then QuantityBytes payload bytes
    ''' from SerialData_DataToWrite, then the trailer. The frame is 9 + QuantityBytes long, so the
    ''' count must stay at or below 247 to fit the 256-byte buffer.
    ''' </summary>
    Private Function IXSAVIO_SendUSBWrite(ByVal MemoryType As Byte, ByVal CommandByte As Byte, ByVal StartMSB As Byte, ByVal StartLSB As Byte, ByVal QuantityBytes As Byte) As Boolean
        If WaitingOnWriteReply Then Return False

        If ReadAndWriteToIXSAVIOImage = False Then
            If My_Port1.IsOpen = False Then
                Try
                    My_Port1.PortName = My.Settings.Port
                    My_Port1.Open()
                Catch ex As Exception
                    Return False
                End Try

            End If
        End If

        Dim bytestosend(255) As Byte

        bytestosend(0) = &H64
        bytestosend(1) = MemoryType
        bytestosend(2) = CommandByte
        bytestosend(3) = StartMSB
        bytestosend(4) = StartLSB
        bytestosend(5) = QuantityBytes

        ' The loop copies one byte beyond the payload, into slot 6 + QuantityBytes, which the
        ' first trailer byte then overwrites.
        For i As Integer = 0 To QuantityBytes
            bytestosend(6 + i) = SerialData_DataToWrite(i)
        Next

        bytestosend(6 + QuantityBytes) = &H45
        bytestosend(7 + QuantityBytes) = &H4B
        bytestosend(8 + QuantityBytes) = &H4F

        Dim length As Integer = 9 + QuantityBytes
        Dim DebugString As String

        'Debug Printout

        DebugString = "(TX) "

        For i As Integer = 0 To length - 1
            DebugString += bytestosend(i).ToString & " "
        Next

        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then WriteToConsole(Mid(DebugString, 1, DebugString.Length - 1), False)

        If ReadAndWriteToIXSAVIOImage = False Then

            Try
                My_Port1.Write(bytestosend, 0, length)
                ' Only a memory type 0, command &H51 write waits for a reply. WaitingOnWriteReply
                ' blocks further sends, and pingfeedback is set to 60 so the panel keeps its write
                ' state for up to a minute. If Write throws, neither is set.
                If MemoryType = 0 And CommandByte = &H51 Then
                    WaitingOnWriteReply = True
                    pingfeedback = 60
                End If
            Catch ex As Exception
                Return False
            End Try

            Return True

        Else

            ' In image mode, a memory type 0 write stores the payload into EEPROMReadBuffer at
            ' StartMSB * 256 + StartLSB and leaves a nine-byte acknowledgement (echoed header plus
            ' trailer) in SerialInBytes. Other memory types return False without storing anything.
            If bytestosend(1) = &H0 Then
                RXCount = 5
                For i As Integer = 0 To 5
                    SerialInBytes(i) = bytestosend(i)
                Next
                Dim Address As Integer
                Address = StartMSB * 256 + StartLSB
                For i As Integer = 0 To QuantityBytes - 1
                    EEPROMReadBuffer(Address + i) = bytestosend(6 + i)
                Next
                SerialInBytes(6) = &H45
                SerialInBytes(7) = &H4B
                SerialInBytes(8) = &H4F

                SerialInLength = 9
                RXCount = 5
                Return True
            End If

            Return False
        End If

    End Function

    ''' <summary>
    ''' 4-byte-address form of IXSAVIO_SendUSBWrite. The frame is 11 + QuantityBytes long, so the
    ''' count must stay at or below 245. In image mode it returns False.
    ''' </summary>
    Private Function IXSAVIO_SendUSBEEPROMWrite(ByVal MemoryType As Byte, ByVal CommandByte As Byte, ByVal StartB1 As Byte, ByVal StartB2 As Byte, ByVal StartB3 As Byte, ByVal StartB4 As Byte, ByVal QuantityBytes As Byte) As Boolean
        If WaitingOnWriteReply Then Return False

        If ReadAndWriteToIXSAVIOImage = False Then
            If My_Port1.IsOpen = False Then
                Try
                    My_Port1.PortName = My.Settings.Port
                    My_Port1.Open()
                Catch ex As Exception
                    Return False
                End Try

            End If
        End If

        Dim bytestosend(255) As Byte

        bytestosend(0) = &H64
        bytestosend(1) = MemoryType
        bytestosend(2) = CommandByte
        bytestosend(3) = StartB1
        bytestosend(4) = StartB2
        bytestosend(5) = StartB3
        bytestosend(6) = StartB4
        bytestosend(7) = QuantityBytes

        ' The payload starts at byte 8, after the four address bytes and the count.
        For i As Integer = 0 To QuantityBytes
            bytestosend(8 + i) = SerialData_DataToWrite(i)
        Next

        bytestosend(8 + QuantityBytes) = &H45
        bytestosend(9 + QuantityBytes) = &H4B
        bytestosend(10 + QuantityBytes) = &H4F

        Dim length As Integer = 11 + QuantityBytes
        Dim DebugString As String

        'Debug Printout

        DebugString = "(TX) "

        For i As Integer = 0 To length - 1
            DebugString += bytestosend(i).ToString & " "
        Next

        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then WriteToConsole(Mid(DebugString, 1, DebugString.Length - 1), False)

        If ReadAndWriteToIXSAVIOImage = False Then

            Try
                My_Port1.Write(bytestosend, 0, length)
                ' As in IXSAVIO_SendUSBWrite, only a memory type 0, command &H51 write sets
                ' WaitingOnWriteReply and the 60-second pingfeedback.
                If MemoryType = 0 And CommandByte = &H51 Then
                    WaitingOnWriteReply = True
                    pingfeedback = 60
                End If
            Catch ex As Exception
                Return False
            End Try

        Else

            Return False

        End If

        Return True
    End Function

    ''' <summary>
    ''' Sends the PC clock as an eight-byte write (memory type 2, command &amp;H51, address 0,0) in
    ''' a 17-byte frame. Unlike the other write functions, it opens and uses the port even in image
    ''' mode, and it never sets WaitingOnWriteReply.
    ''' </summary>
    Private Function IXSAVIO_SendUSBDateTime() As Boolean

        If WaitingOnWriteReply Then Return False

        If My_Port1.IsOpen = False Then
            Try
                My_Port1.PortName = My.Settings.Port
                My_Port1.Open()
            Catch ex As Exception
                Return False
            End Try

        End If


        Dim bytestosend(255) As Byte

        bytestosend(0) = &H64
        bytestosend(1) = &H2
        bytestosend(2) = &H51
        bytestosend(3) = &H0
        bytestosend(4) = &H0
        bytestosend(5) = &H8
        ' The time sent is one second ahead of the clock, carried into the minute and beyond.
        Dim SendTime As Date = Now.AddSeconds(1)

        'YEAR

        bytestosend(6) = Int((SendTime.Year - 2000) / 256)
        ' The year is sent as an offset from 2000, split into high and low bytes. Any year from
        ' 2000 to 2255 gives a zero high byte with the whole offset in the low byte.
        bytestosend(7) = SendTime.Year - 2000 - bytestosend(6) * 256

        'MONTH

        bytestosend(8) = SendTime.Month

        'DAY

        bytestosend(9) = SendTime.Day

        'HOUR

        bytestosend(10) = SendTime.Hour

        'MINUTE

        bytestosend(11) = SendTime.Minute

        'SECOND

        bytestosend(12) = SendTime.Second

DayOfWeek:

        ' DayOfWeek.ToString gives the English enum name, and the cases map it to 1 for Monday
        ' through 7 for Sunday, unlike the enum's own numbering, where Sunday is 0.
        Select Case SendTime.DayOfWeek.ToString
            Case "Monday"
                bytestosend(13) = 1
            Case "Tuesday"
                bytestosend(13) = 2
            Case "Wednesday"
                bytestosend(13) = 3
            Case "Thursday"
                bytestosend(13) = 4
            Case "Friday"
                bytestosend(13) = 5
            Case "Saturday"
                bytestosend(13) = 6
            Case "Sunday"
                bytestosend(13) = 7
        End Select

        bytestosend(14) = &H45
        bytestosend(15) = &H4B
        bytestosend(16) = &H4F


        Dim length As Integer = 17
        Dim DebugString As String

        'Debug Printout

        DebugString = "(TX) "

        For i As Integer = 0 To length - 1
            DebugString += bytestosend(i).ToString & " "
        Next

        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then WriteToConsole(Mid(DebugString, 1, DebugString.Length - 1), False)

        Try
            My_Port1.Write(bytestosend, 0, length)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sends a five-byte frame of type &amp;H6 with no address or count. It neither opens the port
    ''' nor checks WaitingOnWriteReply, so it goes out only if My_Port1 is already open; otherwise
    ''' Write throws and the function returns False.
    ''' </summary>
    Private Function IXSAVIO_SendBootloaderResponse() As Boolean

        Dim bytestosend(255) As Byte

        bytestosend(0) = &H64
        bytestosend(1) = &H6
        bytestosend(2) = &H45
        bytestosend(3) = &H4B
        bytestosend(4) = &H4F

        Dim length As Integer = 5
        Dim DebugString As String

        'Debug Printout

        DebugString = "(TX) "

        For i As Integer = 0 To length - 1
            DebugString += bytestosend(i).ToString & " "
        Next

        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then WriteToConsole(Mid(DebugString, 1, DebugString.Length - 1), False)

        Try
            My_Port1.Write(bytestosend, 0, length)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


#End Region

End Class
