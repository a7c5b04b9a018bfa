' Parses replies from a serial-connected panel on a 10 ms timer. Each tick passes any waiting port
' bytes to the receive handler and counts RXCount down. Only when RXCount reaches zero is the
' shared SerialInBytes/SerialInLength buffer treated as one complete reply. FirmwareCommunicaton
' gets first claim on the buffer, taking 6-byte detection replies and 1-byte firmware-line
' acknowledgements. Any other reply must start with byte 100 and end with the E K O trailer to be
' acted on; byte 1 picks a subsystem, byte 2 a function, and for EEPROM reads bytes 3 and 4 give
' the start address that picks the settings loader. A full configuration image is read one page
' per reply, each reply requesting the next page, and every path that handles a reply sets
' SerialInLength back to 0.
Imports System.Threading

Partial Public Class EARLForIXSAVIO
    Inherits Form

    ''' <summary>
    ''' Order matters here: the console is refreshed and the port drained first, then
    ''' FirmwareCommunicaton gets first claim on the buffer, and only after that is a normal reply
    ''' parsed. Several branches exit early, and each of them zeroes SerialInLength itself because
    ''' those exits skip the clearing at the end of the method.
    ''' </summary>
    Private Sub Timer_10ms_Tick(sender As Object, e As EventArgs) Handles Timer_10ms.Tick
        ' Holds the reply as space-separated decimal byte values for the console. It stays empty
        ' unless the reply passes the byte 100 and E K O check below, and that decides whether a
        ' non-polling reply is logged at all.
        Dim BytesToTextString As String = ""
        Dim i, A As Integer
        Dim ID As UInt16
        Dim WriteValue32 As UInteger
        Dim RefreshTimeToUpdateValues As Boolean = False

        ' Called on every tick, even when no reply is pending.
        UpdateConsole()

        'Mono's SerialPort raises no DataReceived: hand the waiting bytes on as that event would
        If My_Port1.IsOpen AndAlso My_Port1.BytesToRead > 0 Then My_Port1DataRX(My_Port1, EventArgs.Empty)

        ' RXCount drops by one per tick and stops at 0. All parsing below waits until it is 0, so
        ' a reply is treated as complete only once the count has run out.
        If RXCount > 0 Then RXCount -= 1

        ' Shows the pre-check download button only when the settings grid has rows and the
        ' selected view is neither the event log nor the version page; this is re-evaluated on
        ' every tick.
        Button_Download_PreCheck.Visible = (DataGridView_Setting.Rows.Count > 0 And Label_IOSelected.Text <> "Event Log" And Label_IOSelected.Text <> "System Version Information")

        ' A True result means the buffer held bootloader traffic that has already been handled and
        ' cleared, so the normal parser must not see it.
        If FirmwareCommunicaton() = True Then Exit Sub

        If RXCount = 0 Then
            ' Most checks read the last three bytes as the E K O trailer, so at least three are
            ' needed. Shorter leftovers fall through to the clearing at the end of the method and
            ' are discarded.
            If SerialInLength > 2 Then
                'validate string to length of first response this prevents it panicking that the length re the if looks for the last three characters is longer than the teturned string
                If SerialInLength = 3 Then
                    ' A reply that is exactly the three trailer bytes, with nothing before them,
                    ' brings up a Terminated message box.
                    If SerialInBytes(0) = 69 And SerialInBytes(1) = 75 And SerialInBytes(2) = 79 Then
                        MsgBox("Terminated")
                    End If
                End If

                'Clear Wait on Write when message received in read state. Required for Enable of Digital Output
                If WaitingOnWriteReply = True Then
                    'EEPROM Setup returned 'E' 'K' 'O'
                    If SerialInBytes(0) = 100 Then
                        'Function Active OK
                        If SerialInBytes(1) = 0 And SerialInBytes(2) = &H51 Then 'Function OK 
                            'EEPROM Setup returned 'E' 'K' 'O'
                            If SerialInBytes(SerialInLength - 3) = 69 And SerialInBytes(SerialInLength - 2) = 75 And SerialInBytes(SerialInLength - 1) = 79 Then
                                ' Only a write acknowledgement (byte 1 = 0, byte 2 = &H51) with a
                                ' valid trailer ends the wait; any other reply leaves
                                ' WaitingOnWriteReply set.
                                WaitingOnWriteReply = False
                            End If
                        End If
                    End If
                End If

                ' Byte 0 = 100 plus the trailer marks a well-formed reply, and this block is the
                ' only place that fills BytesToTextString.
                If SerialInBytes(0) = 100 Then
                    'EEPROM Setup returned 'E' 'K' 'O'
                    If SerialInBytes(SerialInLength - 3) = 69 And SerialInBytes(SerialInLength - 2) = 75 And SerialInBytes(SerialInLength - 1) = 79 Then
                        ' Every well-formed reply sets pingfeedback to 5 and hides the monitoring
                        ' indicator, whatever function the reply carries.
                        pingfeedback = 5
                        Monitoring_Panel_Indicator.Visible = False

                        'Load Bytes into into bytes to text string
                        For A = 0 To SerialInLength - 1
                            ' Bytes 100, 0, 81 produce the text "100 0 81 ", trailing space
                            ' included.
                            BytesToTextString = BytesToTextString & SerialInBytes(A).ToString & " "
                        Next
                    End If
                End If

                'FF Data Received from IXSAVIO
                If SerialInBytes(0) = 100 And SerialInBytes(1) = 4 Then
                    'Suppress Log Entries being produced from polling messages
                    If My.Forms.IXSAVIO_BasicConsole.Hide_Polling_Message = False Then
                        ' Polling replies (byte 1 = 4) are logged only when the basic console is
                        ' not hiding them. The advanced console setting then picks between the raw
                        ' bytes and a fixed summary line.
                        If My.Forms.IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes = True Then
                            WriteToConsole("(RX) " & BytesToTextString, False)
                        Else
                            WriteToConsole("IXSAVIO Panel Data Received", False)
                        End If
                    End If
                Else   'Handle Log Entries being produced from write and reads over loading the log file
                    ' In this branch, an empty string means the reply lacked byte 100 or the
                    ' trailer, so such replies are not logged.
                    If BytesToTextString <> "" Then
                        If My.Forms.IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes = True Then
                            WriteToConsole("(RX) " & BytesToTextString, False)
                        Else
                            WriteToConsole("IXSAVIO Panel Data Received", False)
                        End If
                    End If
                End If

                'Setup New Schedule
                If SerialInBytes(0) = 100 Then
                    ' Recognises the acknowledgement for a write to the schedule block. Bytes 3
                    ' and 4 must echo EEPROM_SCHEDULE, split into its high and low bytes.
                    If SerialInBytes(1) = 0 And SerialInBytes(2) = &H51 Then 'Function OK 
                        'EEPROM Setup returned 'E' 'K' 'O'
                        If SerialInBytes(SerialInLength - 3) = 69 And SerialInBytes(SerialInLength - 2) = 75 And SerialInBytes(SerialInLength - 1) = 79 Then
                            ' The high byte is Int(x / 256) and the low byte is the remainder. For
                            ' example, an address of 1234 would need bytes 4 and 210.
                            If SerialInBytes(3) = Int(EEPROM_SCHEDULE / 256) And SerialInBytes(4) = EEPROM_SCHEDULE - Int(EEPROM_SCHEDULE / 256) * 256 Then
                                ' Cleared before exiting because this path skips the clearing at
                                ' the end of the method. The 500 ms pause then holds up this
                                ' handler before UpdateScheduleTanks runs.
                                SerialInLength = 0
                                Thread.Sleep(500)
                                UpdateScheduleTanks()
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                'Write Requests
                If WriteEEPROMRequest = True Then
                    If SerialInBytes(0) = 100 Then
                        'EEPROM Write returned 'E' 'K' 'O'
                        If SerialInBytes(SerialInLength - 3) = 69 And SerialInBytes(SerialInLength - 2) = 75 And SerialInBytes(SerialInLength - 1) = 79 Then
                            ' Each acknowledged write moves the counter to the next message and
                            ' raises the flag that lets it be sent. A reply without the trailer
                            ' leaves both unchanged, so the same message stays current.
                            CurrentEEPROMWriteMessage += 1
                            SendNextEEPROMWriteRequestMessage = True
                        End If
                    End If
                End If

                'Read Requests
                If ReadEEPROMRequest = True Then
                    ' While a full-image read is in progress, this block consumes every reply and
                    ' the method exits at its end. No reply reaches the general dispatch below,
                    ' not even one that fails these checks.
                    If SerialInBytes(0) = 100 Then
                        'EEPROM Read Data
                        If SerialInBytes(1) = 0 And SerialInBytes(2) = &H50 Then 'Function EEPROM Read 
                            'EEPROM Read returned 'E' 'K' 'O'
                            If SerialInBytes(SerialInLength - 3) = 69 And SerialInBytes(SerialInLength - 2) = 75 And SerialInBytes(SerialInLength - 1) = 79 Then
                                ' Bytes 3 and 4 give the chunk's start address, high byte first: 1
                                ' and 44 give 300. Byte 5 is the number of data bytes, which begin
                                ' at byte 6.
                                ID = SerialInBytes(3) * 256 + SerialInBytes(4)
                                Dim StringLength As Byte
                                StringLength = SerialInBytes(5)
                                ' Rejects a chunk that would overrun EEPROMReadBuffer or whose
                                ' data would run into the trailer. With 100 data bytes, 6 + 100
                                ' must not exceed SerialInLength - 3, so the reply must be at
                                ' least 109 bytes long.
                                If CInt(ID) + StringLength > EEPROMReadBuffer.Length Or 6 + CInt(StringLength) > SerialInLength - 3 Then
                                    WriteToConsole("Invalid External EEPROM Request", False)
                                    SerialInLength = 0
                                    Exit Sub
                                End If
                                ' Copies the data into the buffer at its own start address, so
                                ' each chunk lands in place. A length of 0 copies nothing.
                                For i = 0 To StringLength - 1
                                    EEPROMReadBuffer(ID + i) = SerialInBytes(6 + i)
                                Next

                                ' The chunk's start address decides the next request. The third
                                ' and fourth arguments are the next start address as high and low
                                ' bytes, so 0 leads to 100, 100 to 200, and so on up to 700. An
                                ' address not listed here stores its data but sends no follow-up.
                                Select Case ID
                                    Case 0
                                        ' The last argument matches the 100-address spacing
                                        ' between pages on every page except the final one.
                                        If IXSAVIO_SendUSBRead(0, &H50, 0, 100, 100) Then
                                            WriteToConsole("Reading from device, Page 2 of 8", False)
                                            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 2 of 8"
                                        Else
                                            ' If the request cannot be sent, the read is
                                            ' abandoned: the progress indicator is hidden and both
                                            ' the read flag and the image-available flag are
                                            ' cleared. Every later page handles failure the same
                                            ' way.
                                            WriteToConsole("Failed to Initialise Port to start Read", False)
                                            IXSAVIOReadWrite_Panel_Indicator.Visible = False
                                            ReadEEPROMRequest = False
                                            IXSAVIOImageAvailable = False
                                        End If
                                    Case 100
                                        If IXSAVIO_SendUSBRead(0, &H50, 0, 200, 100) Then
                                            WriteToConsole("Reading from device, Page 3 of 8", False)
                                            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 3 of 8"
                                        Else
                                            WriteToConsole("Failed to Initialise Port to start Read", False)
                                            IXSAVIOReadWrite_Panel_Indicator.Visible = False
                                            ReadEEPROMRequest = False
                                            IXSAVIOImageAvailable = False
                                        End If
                                    Case 200
                                        ' High byte 1 and low byte 44 give 256 + 44 = 300, the
                                        ' next start address after this chunk's 200.
                                        If IXSAVIO_SendUSBRead(0, &H50, 1, 44, 100) Then
                                            WriteToConsole("Reading from device, Page 4 of 8", False)
                                            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 4 of 8"
                                        Else
                                            WriteToConsole("Failed to Initialise Port to start Read", False)
                                            IXSAVIOReadWrite_Panel_Indicator.Visible = False
                                            ReadEEPROMRequest = False
                                            IXSAVIOImageAvailable = False
                                        End If
                                    Case 300
                                        If IXSAVIO_SendUSBRead(0, &H50, 1, 144, 100) Then
                                            WriteToConsole("Reading from device, Page 5 of 8", False)
                                            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 5 of 8"
                                        Else
                                            WriteToConsole("Failed to Initialise Port to start Read", False)
                                            IXSAVIOReadWrite_Panel_Indicator.Visible = False
                                            ReadEEPROMRequest = False
                                            IXSAVIOImageAvailable = False
                                        End If
                                    Case 400
                                        If IXSAVIO_SendUSBRead(0, &H50, 1, 244, 100) Then
                                            WriteToConsole("Reading from device, Page 6 of 8", False)
                                            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 6 of 8"
                                        Else
                                            WriteToConsole("Failed to Initialise Port to start Read", False)
                                            IXSAVIOReadWrite_Panel_Indicator.Visible = False
                                            ReadEEPROMRequest = False
                                            IXSAVIOImageAvailable = False
                                        End If
                                    Case 500
                                        ' The high byte rises to 2 here: 2 and 88 give 512 + 88 =
                                        ' 600.
                                        If IXSAVIO_SendUSBRead(0, &H50, 2, 88, 100) Then
                                            WriteToConsole("Reading from device, Page 7 of 8", False)
                                            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 7 of 8"
                                        Else
                                            WriteToConsole("Failed to Initialise Port to start Read", False)
                                            IXSAVIOReadWrite_Panel_Indicator.Visible = False
                                            ReadEEPROMRequest = False
                                            IXSAVIOImageAvailable = False
                                        End If
                                    Case 600
                                        ' The final page runs from 700 up to and including
                                        ' EEPROM_CONFIGBYTESEND, hence the + 1. If that constant
                                        ' were 799, the last argument would be 100.
                                        If IXSAVIO_SendUSBRead(0, &H50, 2, 188, EEPROM_CONFIGBYTESEND - 700 + 1) Then
                                            WriteToConsole("Reading from device, Page 8 of 8", False)
                                            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 8 of 8"
                                        Else
                                            WriteToConsole("Failed to Initialise Port to start Read", False)
                                            IXSAVIOReadWrite_Panel_Indicator.Visible = False
                                            ReadEEPROMRequest = False
                                            IXSAVIOImageAvailable = False
                                        End If
                                    Case 700
                                        ' The chunk starting at 700 is the final page, so the read
                                        ' flag is cleared before EK_ExportImageFile is called.
                                        WriteToConsole("Read Complete", False)
                                        ReadEEPROMRequest = False
                                        EK_ExportImageFile()
                                End Select
                            End If
                        End If
                    End If
                    ' Every path of an in-progress read clears the buffer and exits here, so a
                    ' reply that fails any check above is dropped rather than parsed as a settings
                    ' reply.
                    SerialInLength = 0
                    Exit Sub
                End If

                If ReadEEPROMRequest = False Then
                    If SerialInBytes(0) = 100 Then
                        'EEPROM Read returned 'E' 'K' 'O'
                        If SerialInBytes(SerialInLength - 3) = 69 And SerialInBytes(SerialInLength - 2) = 75 And SerialInBytes(SerialInLength - 1) = 79 Then
                            ' Bytes 3 and 4 again give the start address, high byte first, and it
                            ' picks the loader below. Each loader is handed the whole buffer,
                            ' header and trailer included.
                            ID = SerialInBytes(3) * 256 + SerialInBytes(4)
                            WriteValue32 = (Convert.ToUInt32(SerialInBytes(3)) << 24) + (Convert.ToUInt32(SerialInBytes(4)) << 16) + (Convert.ToUInt32(SerialInBytes(5)) << 8) + SerialInBytes(6)

                            ' Byte 1 selects the subsystem and byte 2 the function within it.
                            ' Subsystems with no matching case are ignored.
                            Select Case SerialInBytes(1)
                                Case 0  'EEPROM
                                    Select Case SerialInBytes(2)
                                        Case &H50   'Read from EEPROM Externally
                                            Select Case ID
                                                ' Several addresses share one loader, as with the
                                                ' five digital inputs, and the address is not passed
                                                ' to the loader separately.
                                                Case EEPROM_SYSTEM
                                                    Settings_Systemsetup(SerialInBytes)
                                                Case EEPROM_DIGITALINPUT1
                                                    Settings_Digital_LoadfromData(SerialInBytes)
                                                Case EEPROM_DIGITALINPUT2
                                                    Settings_Digital_LoadfromData(SerialInBytes)
                                                Case EEPROM_DIGITALINPUT3
                                                    Settings_Digital_LoadfromData(SerialInBytes)
                                                Case EEPROM_DIGITALINPUT4
                                                    Settings_Digital_LoadfromData(SerialInBytes)
                                                Case EEPROM_DIGITALINPUT5
                                                    Settings_Digital_LoadfromData(SerialInBytes)

                                                Case EEPROM_ANALOGUEINPUT1
                                                    Settings_Analogue_LoadfromData(SerialInBytes)
                                                Case EEPROM_ANALOGUEINPUT2
                                                    Settings_Analogue_LoadfromData(SerialInBytes)
                                                Case EEPROM_ANALOGUEINPUT3
                                                    Settings_Analogue_LoadfromData(SerialInBytes)
                                                Case EEPROM_ANALOGUEINPUT4
                                                    Settings_Analogue_LoadfromData(SerialInBytes)
                                                Case EEPROM_ANALOGUEINPUT5
                                                    Settings_Analogue_LoadfromData(SerialInBytes)
                                                Case EEPROM_ANALOGUEINPUT6
                                                    Settings_Analogue_LoadfromData(SerialInBytes)

                                                Case EEPROM_OUTPUTS
                                                    Settings_Outputs_LoadfromData(SerialInBytes)
                                                Case EEPROM_RELAYCONFIGURATION
                                                    Settings_Relay_LoadfromData(SerialInBytes)
                                                Case EEPROM_SCHEDULE
                                                    ' ScheduleFromDevice is raised only for the schedule
                                                    ' load and the chained request that follows, then
                                                    ' lowered again before exiting.
                                                    ScheduleFromDevice = True
                                                    Schedule_LoadfromData(SerialInBytes)
                                                    ' This path exits early and so skips the clearing at
                                                    ' the end of the method. The buffer is therefore
                                                    ' emptied here, before the pause and the chained
                                                    ' read.
                                                    SerialInLength = 0
                                                    'Program short pause to delay hard coded next read immediately after EEPROM_SCHEDULE comfirmation from device
                                                    Thread.Sleep(500)
                                                    ' Chains a read of the manifold block, with its
                                                    ' address split into high and low bytes the same way
                                                    ' as the schedule address; the reply is handled by
                                                    ' the EEPROM_SCHEDULEMANIFOLD case.
                                                    IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_SCHEDULEMANIFOLD / 256), EEPROM_SCHEDULEMANIFOLD - Int(EEPROM_SCHEDULEMANIFOLD / 256) * 256, 25)
                                                    ScheduleFromDevice = False
                                                    Exit Sub
                                                Case EEPROM_SCHEDULEMANIFOLD
                                                    Schedule_LoadManifoldfromData(SerialInBytes)
                                                Case EEPROM_TIMERSINFO
                                                    Settings_SystemInfo(SerialInBytes)
                                                Case EEPROM_SECURITY
                                                    ' Security data goes to the normal loader unless the
                                                    ' password form has asked for it. In that case the
                                                    ' request flag is reset before the form gets the
                                                    ' data, so only one reply is routed there per
                                                    ' request.
                                                    If My.Forms.SubmitPassword.Passkey_RequestInfo = False Then
                                                        Security_LoadfromData(SerialInBytes)
                                                    Else
                                                        My.Forms.SubmitPassword.Passkey_RequestInfo = False
                                                        My.Forms.SubmitPassword.GetPasskeyFromIXSAVIO(SerialInBytes)

                                                        Thread.Sleep(500)
                                                        ' After a half-second pause, the follow-up is chosen
                                                        ' in a fixed order: a pending schedule submission
                                                        ' wins over a programming request, and if neither is
                                                        ' set the settings download continues. Each branch
                                                        ' clears the buffer and exits.
                                                        If SubmitSchedule = True Then
                                                            ValidateScheduleSecuirty()
                                                            SerialInLength = 0
                                                            Exit Sub
                                                        ElseIf ProgrammingRequest = True Then
                                                            ValidateProgrammingSecurity()
                                                            SerialInLength = 0
                                                            Exit Sub
                                                        Else
                                                            Button_DownloadSettings_PostCheck()
                                                            SerialInLength = 0
                                                            Exit Sub
                                                        End If
                                                    End If
                                                Case EEPROM_SERVICEREMINDERS1
                                                    Reminders_LoadfromData(SerialInBytes)
                                                Case EEPROM_SERVICEREMINDERS2
                                                    Reminders_LoadfromData(SerialInBytes)
                                                Case EEPROM_SERVICEREMINDERS3
                                                    Reminders_LoadfromData(SerialInBytes)
                                                Case EEPROM_SERVICEREMINDERS4
                                                    Reminders_LoadfromData(SerialInBytes)
                                                Case EEPROM_SERVICEREMINDERS5
                                                    Reminders_LoadfromData(SerialInBytes)

                                                Case EEPROM_SECURITY_OEMPASSKEY
                                                    OEMPasskey_LoadfromData(SerialInBytes)
                                                Case EEPROM_OEM
                                                    OEM_LoadfromData(SerialInBytes)

                                                Case EEPROM_VALVES
                                                    Valves_LoadfromData(SerialInBytes)
                                                Case EEPROM_MANIFOLD
                                                    Manifold_LoadfromData(SerialInBytes)
                                                Case EEPROM_TEMPERATURE
                                                    Temperature_LoadfromData(SerialInBytes)
                                                Case EEPROM_MODBUS
                                                    Communication_LoadfromData(SerialInBytes)
                                                Case EEPROM_LOGGINGTIME
                                                    KaptureLoggingTime_LoadfromData(SerialInBytes)
                                                Case EEPROM_DOSING
                                                    Dosing_LoadfromData(SerialInBytes)
                                                Case EEPROM_PARTICLECOUNTER
                                                    Settings_ParticleCounter_LoadfromData(SerialInBytes)
                                                Case EEPROM_DUTYCLETIMERS
                                                    Settings_SystemDutyTimers(SerialInBytes)
                                            End Select

                                        ' Write acknowledgements need no action here; the
                                        ' wait-flag and write-request checks above already handled
                                        ' them.
                                        Case &H51   'Write to EEPROM Externally


                                        Case Else
                                            WriteToConsole("Invalid External EEPROM Request", False)
                                    End Select

                                Case 1  'Kapture
                                    Select Case SerialInBytes(2)
                                        Case &H50   'Read Device UID
                                            ' Only byte 8 of the reply is shown in the result box.
                                            TextBox_EEPROMReadResult.Text = SerialInBytes(8).ToString

                                        Case &H51   'Set Device UID

                                        Case &H52
                                            'Reads the DeviceID - Used for Main Page Display
                                            Label_DeviceID.Text = SerialInBytes(6).ToString & " - " & SerialInBytes(7).ToString & " - " & SerialInBytes(8).ToString
                                            ' The green tick is used only when none of the three
                                            ' ID bytes is 255; a single 255 shows the red cross.
                                            If SerialInBytes(6) <> 255 And SerialInBytes(7) <> 255 And SerialInBytes(8) <> 255 Then
                                                PB_DeviceID.Image = My.Resources.Green_Tick_In_Circle___25x25
                                            Else
                                                PB_DeviceID.Image = My.Resources.Red_Cross_In_Circle___25x25
                                            End If

                                        Case &H53   'Reads Kapture Export String

                                        Case &H54
                                            'Read Kapture Value
                                            DataGridView_Kapture.Rows.Clear()
                                            ' Byte 7 gives the record count. Records are 8 bytes
                                            ' each starting at byte 8 and are walked from last to
                                            ' first, and a record is skipped when its final byte
                                            ' (15 + i * 8) lies beyond the received length. With 3
                                            ' records, the last one needs byte 31, so
                                            ' SerialInLength must be at least 32.
                                            For i = SerialInBytes(7) - 1 To 0 Step -1
                                                If 15 + i * 8 >= SerialInLength Then Continue For
                                                ' Each record holds year, month, day, hour, minute,
                                                ' an event byte and a two-byte value, in that order.
                                                Dim Year As String = SerialInBytes(8 + i * 8).ToString
                                                Dim Month As String = SerialInBytes(9 + i * 8).ToString
                                                Dim days As String = SerialInBytes(10 + i * 8).ToString

                                                Dim Hour As Byte = SerialInBytes(11 + i * 8)
                                                Dim Minute As Byte = SerialInBytes(12 + i * 8)

                                                Dim Event_Description As String = SerialInBytes(13 + i * 8).ToString
                                                ' The value is high byte first: 1 and 44 give 300.
                                                Dim Event_Value As Integer = SerialInBytes(14 + i * 8) * 256 + SerialInBytes(15 + i * 8)

                                                Dim DateTimeStamp As String = days & "/" & Month & "/" & Year
                                                ' Format pads each part to two digits, so hour 7 and
                                                ' minute 5 give 07:05.
                                                Dim TimeStamp As String = Format(Hour, "00") & ":" & Format(Minute, "00")

                                                ' Records whose year byte is 255 are left out of the
                                                ' grid.
                                                If Year <> 255 Then
                                                    KaptureAdd(DateTimeStamp, TimeStamp, Event_Description, Event_Value)
                                                End If
                                            Next

                                        Case &H56
                                            'Read Kapture Count
                                            Kapture_CurrentItemCount = (Convert.ToUInt32(SerialInBytes(3)) << 24) + (Convert.ToUInt32(SerialInBytes(4)) << 16) + (Convert.ToUInt32(SerialInBytes(5)) << 8) + SerialInBytes(6)
                                            Label_KaptureCount.Text = "Total Records " & Kapture_CurrentItemCount.ToString & Environment.NewLine

                                            ' The index arrives in bytes 7 to 10 and is divided by
                                            ' 8, the size of one record in the &H54 reply; a raw
                                            ' 80 shows as index 10.
                                            Kapture_CurrentRecordIndex = (Convert.ToUInt32(SerialInBytes(7)) << 24) + (Convert.ToUInt32(SerialInBytes(8)) << 16) + (Convert.ToUInt32(SerialInBytes(9)) << 8) + SerialInBytes(10)
                                            Kapture_CurrentRecordIndex /= 8
                                            Label_KaptureCount.Text &= "Current Index " & Kapture_CurrentRecordIndex.ToString

                                            'Fall Through when downloading previous data to screen.
                                            Label_DeviceID.Text = SerialInBytes(11).ToString & " - " & SerialInBytes(12).ToString & " - " & SerialInBytes(13).ToString
                                            ' Same rule as the device ID read: any 255 among bytes
                                            ' 11 to 13 selects the failed-ID screen setup.
                                            If SerialInBytes(11) <> 255 And SerialInBytes(12) <> 255 And SerialInBytes(13) <> 255 Then
                                                KaptureScreenConfigureForOperator()
                                            Else
                                                KaptureScreenConfigureForOperator_FailedDeviceID()
                                            End If

                                        Case &H57   'Write Kapture Index
                                            ' Same layout as the count above, but in bytes 3 to 6.
                                            ' The total shown alongside is the last count
                                            ' received, not a new one.
                                            Kapture_CurrentRecordIndex = (Convert.ToUInt32(SerialInBytes(3)) << 24) + (Convert.ToUInt32(SerialInBytes(4)) << 16) + (Convert.ToUInt32(SerialInBytes(5)) << 8) + SerialInBytes(6)
                                            Kapture_CurrentRecordIndex /= 8

                                            Label_KaptureCount.Text = "Total Records " & Kapture_CurrentItemCount.ToString & Environment.NewLine
                                            Label_KaptureCount.Text &= "Current Index " & Kapture_CurrentRecordIndex.ToString

                                        Case &H58  'Program Kapture continuously detecting changes and record to kapture
                                            ' Detaches the receive handler from the port's
                                            ' DataReceived event and starts BW_Continousdata.
                                            ' RunWorkerAsync throws InvalidOperationException if
                                            ' that worker is still busy from an earlier start.
                                            RemoveHandler My_Port1.DataReceived, AddressOf My_Port1DataRX

                                            KaptureScreenConfigureForDownload()
                                            BW_Continousdata.RunWorkerAsync()

                                    End Select

                                Case 2  'RTC Clock
                                    Select Case SerialInBytes(2)
                                        Case &H50
                                            'IXSAVIO Clock Read
                                            WriteToConsole("IXSAVIO Clock Read", False)
                                            ' The clock loader receives the whole buffer after the
                                            ' read is logged.
                                            IXSAVIOTime_LoadfromData(SerialInBytes)

                                        Case &H51
                                            'IXSAVIO Clock Updated
                                            WriteToConsole("IXSAVIO Clock Updated", False)

                                        Case Else
                                            WriteToConsole("Invalid External EEPROM Request", False)
                                    End Select

                                Case 3

                                Case 4  'LCD
                                    Select Case SerialInBytes(2)
                                        Case &H50
                                            'Capture LCD data after polling in ID display
                                            If SerialInLength = 89 Then
                                                Dim i2, i3 As Integer
                                                ' Character data starts at byte 6, and i2 walks
                                                ' through all 80 characters across the two loops.
                                                i2 = 6
                                                RichTextBox_LCD.Clear()
                                                For i = 1 To 4
                                                    For i3 = 1 To 20    '20 chars max per line
                                                        ' Display codes are translated to text. Codes 0 and
                                                        ' 1 become code 32; 2 to 4 become other codes drawn
                                                        ' underlined; 5, 6 and 255 become fixed symbols in a
                                                        ' 10-point font; 7 and 223 become other codes; any
                                                        ' other byte is shown as its own code point. Each
                                                        ' replacement is written back into SerialInBytes.
                                                        Select Case SerialInBytes(i2)
                                                            Case 0
                                                                SerialInBytes(i2) = 32
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                            Case 1
                                                                SerialInBytes(i2) = 32
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                            Case 2
                                                                ' Setting SelectionFont before AppendText styles the
                                                                ' appended character. Resetting it to 14-point
                                                                ' regular afterwards keeps the following characters
                                                                ' plain.
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Underline)
                                                                SerialInBytes(i2) = 119
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Regular)
                                                            Case 3
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Underline)
                                                                SerialInBytes(i2) = 102
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Regular)
                                                            Case 4
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Underline)
                                                                SerialInBytes(i2) = 115
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Regular)
                                                            Case 5
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 10, FontStyle.Regular)
                                                                RichTextBox_LCD.AppendText("□")
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Regular)
                                                            Case 6
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 10, FontStyle.Regular)
                                                                RichTextBox_LCD.AppendText("►")
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Regular)
                                                            Case 7
                                                                SerialInBytes(i2) = 62
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                            Case 223
                                                                SerialInBytes(i2) = 186
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                            Case 255
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 10, FontStyle.Regular)
                                                                RichTextBox_LCD.AppendText("■")
                                                                RichTextBox_LCD.SelectionFont = New Font("Courier New", 14, FontStyle.Regular)
                                                            Case Else
                                                                ' Any other byte is below 256 and therefore a valid
                                                                ' code point, so ConvertFromUtf32 returns its
                                                                ' character directly.
                                                                RichTextBox_LCD.AppendText(Char.ConvertFromUtf32(SerialInBytes(i2)).ToString)
                                                        End Select
                                                        i2 += 1
                                                    Next
                                                    ' Ends each 20-character line; the fourth line also
                                                    ' gets a line break.
                                                    RichTextBox_LCD.AppendText(Environment.NewLine)   'Carriage Return

                                                Next
                                            End If

                                        Case &H51

                                        Case Else
                                            WriteToConsole("Invalid External EEPROM Request", False)
                                    End Select

                                Case 5  'Device Information
                                    If SerialInLength = 49 Then
                                        ' Device information is parsed only from a reply of
                                        ' exactly 49 bytes.
                                        IXSAVIO_FirmwareVersion(SerialInBytes)
                                    End If
                            End Select
                        End If
                    End If
                End If
            End If
            ' Reached after normal parsing and also when fewer than three bytes arrived, so short
            ' leftovers are discarded. While RXCount is above 0 the buffer is kept and not
            ' cleared.
            SerialInLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Takes bootloader traffic from the buffer once RXCount is 0; True tells the timer the buffer
    ''' was handled and cleared, and False leaves it for normal parsing. Detection moves the state
    ''' from EKORTU_Ready alone to EKOPCB_Ready as well. From then on, single-byte replies drive the
    ''' firmware upload line by line.
    ''' </summary>
    Private Function FirmwareCommunicaton() As Boolean
        Dim i As Integer
        Dim BytesToTextString As String = ""

        ' Any 6-byte reply is consumed here, matched or not, so the main parser never sees a reply
        ' of that length.
        If RXCount = 0 And SerialInLength = 6 Then
            ' Detection is attempted only while the RTU flag is set and the panel has not yet been
            ' detected. Once EKOPCB_Ready is True, further 6-byte replies are cleared without
            ' action.
            If (EKORTU_Ready = True And EKOPCB_Ready = False) Then  'Auto Detect IXSAVIO
                ' Byte 2 is not checked; byte 1 must be 6 and bytes 3 to 5 must be the trailer.
                If SerialInBytes(0) = 100 And SerialInBytes(1) = 6 And SerialInBytes(3) = 69 And SerialInBytes(4) = 75 And SerialInBytes(5) = 79 Then
                    For i = 0 To SerialInLength - 1
                        BytesToTextString = BytesToTextString & SerialInBytes(i).ToString & " "
                    Next

                    If My.Forms.IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes = True Then
                        WriteToConsole("(RX) " & BytesToTextString, False)
                    Else
                        WriteToConsole("IXSAVIO Firmware Request Received", False)
                    End If

                    Label_RTUFirmwareStatus.Text = "IXSAVIO Control Panel Detected, Bootloader Active"
                    ' The bootloader response is sent before EKOPCB_Ready is set, and from then on
                    ' one-byte replies are treated as firmware acknowledgements.
                    IXSAVIO_SendBootloaderResponse()
                    EKOPCB_Ready = True
                End If
            End If

            SerialInLength = 0

            Return True
        ElseIf RXCount = 0 And SerialInLength = 1 Then
            ' A one-byte reply that arrives before detection returns False. The timer then
            ' discards it in its final clearing, since it is too short for normal parsing.
            If EKOPCB_Ready = True Then

                If My.Forms.IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes = True Then
                    WriteToConsole("(RX) " & SerialInBytes(0).ToString, False)
                Else
                    WriteToConsole("IXSAVIO Firmware Response Received", False)
                End If

                If SerialInBytes(0) = 62 Then
                    ' The status text changes only on the first acknowledgement, while the counter
                    ' is still 1.
                    If FirmwareLineLoading = 1 Then
                        Label_RTUFirmwareStatus.Text = "Firmware update in progress"
                    End If

                    FirmwareLineLoading += 1
                    Sendfirmwareline(FirmwareLineLoading - 1)
                ElseIf SerialInBytes(0) = 33 Then
                    FirmwareLineLoading = LastLineStartedAt + 1
                    Sendfirmwareline(FirmwareLineLoading - 1)
                ElseIf SerialInBytes(0) = 34 Then
                    FirmwareLineLoading = LastLineStartedAt + 1
                    Sendfirmwareline(FirmwareLineLoading - 1)
                End If

                ' A single byte other than 62, 33 or 34 is logged and cleared but sends nothing
                ' and leaves the counter unchanged.
                SerialInLength = 0
                Return True
            End If
            Return False
        Else
            Return False
        End If
    End Function

End Class
