' Holds the schedule tab of the form and the security checks that come before device writes.
' Schedule_LoadfromData and Schedule_LoadManifoldfromData decode device bytes into a 25-row grid.
' UpdateSchedule and UpdateScheduleTanks encode that grid into SerialData_DataToWrite and send it.
' ImportSchedule and ExportSchedule move the rota and time columns to and from a comma-separated
' text file. The two pre-check buttons request the security block. ValidateScheduleSecuirty and
' Button_DownloadSettings_PostCheck then pick a slot in SubmitPassword.IXSAVIO_Passkeys and either
' show the SubmitPassword form or go straight on to the write.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds all 25 rows from a block of 5 bytes per timer starting at index 6: rota index, on
    ''' hour, on minute, off hour, off minute. For example, row 2 (timer "03") reads bytes 16 to 20.
    ''' </summary>
    Private Sub Schedule_LoadfromData(USBDataBytes() As Byte)
        DataGridView_Schedule.Rows.Clear()
        ' The position of each pattern is its device code, and UpdateSchedule's Select Case maps
        ' text back to the same numbers, so both lists must keep the same order.
        Dim RotaData As String() = New String() {"Off", "M------", "-T-----", "--W----", "---T---", "----F--", "-----S-", "------S", "MTWTF--", "-----SS", "MTWTFSS", "M-W-F--"}
        For rowcounter = 0 To 24
            DataGridView_Schedule.Rows.Add()
            ' Column 0 holds the timer number padded to two digits ("01" to "25"). UpdateSchedule
            ' converts it back to work out each byte offset, so it must stay numeric.
            DataGridView_Schedule.Rows(rowcounter).Cells(0).Value = Format(rowcounter + 1, "00")
            ' Each row gets its own combo cell in column 4, defaulting to "Not Set".
            ' Schedule_LoadManifoldfromData later sets its value, and it can only do so once these
            ' rows exist.
            Dim AddedBox As New DataGridViewComboBoxCell()
            AddedBox.Items.Add("Not Set")
            AddedBox.Items.Add("1")
            AddedBox.Items.Add("2")
            AddedBox.Items.Add("3")
            AddedBox.Items.Add("4")
            DataGridView_Schedule.Rows(rowcounter).Cells(4) = AddedBox
            DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "Not Set"
            ' A rota byte above 11 would index past RotaData, so it is treated as 0 ("Off"). The 0
            ' is also written back into the array the caller passed in.
            If USBDataBytes(6 + (5 * rowcounter)) > 11 Then
                USBDataBytes(6 + (5 * rowcounter)) = 0
            End If
            DataGridView_Schedule.Rows(rowcounter).Cells(1).Value = RotaData(USBDataBytes(6 + (5 * rowcounter)))
            ' Hours and minutes are shown as they arrive, padded to two digits with no range
            ' check. For example, hour 7 and minute 5 give "07:05".
            Dim OnTimeHour As String = Format(USBDataBytes(7 + (5 * rowcounter)), "00")
            Dim OnTimeMin As String = Format(USBDataBytes(8 + (5 * rowcounter)), "00")
            Dim FinalOnTime As String = OnTimeHour & ":" & OnTimeMin
            DataGridView_Schedule.Rows(rowcounter).Cells(2).Value = FinalOnTime
            Dim OffTimeHour As String = Format(USBDataBytes(9 + (5 * rowcounter)), "00")
            Dim OffTimeMin As String = Format(USBDataBytes(10 + (5 * rowcounter)), "00")
            Dim FinalOffTime As String = OffTimeHour & ":" & OffTimeMin
            DataGridView_Schedule.Rows(rowcounter).Cells(3).Value = FinalOffTime
        Next
    End Sub


    ''' <summary>
    ''' Reads one valve byte per timer starting at index 6 and maps 0 to 4 onto the combo items; any
    ''' other value shows "Not Set". It does nothing unless the grid already holds exactly 25 rows,
    ''' so the schedule itself must be loaded first.
    ''' </summary>
    Private Sub Schedule_LoadManifoldfromData(USBDataBytes() As Byte)
        If DataGridView_Schedule.Rows.Count = 25 Then

            For rowcounter = 0 To 24

                Dim [Byte] As Byte = USBDataBytes(6 + rowcounter)

                If [Byte] = 0 Then
                    DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "Not Set" 'respective IO.
                ElseIf [Byte] = 1 Then
                    DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "1" 'respective IO.
                ElseIf [Byte] = 2 Then
                    DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "2" 'respective IO.
                ElseIf [Byte] = 3 Then
                    DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "3" 'respective IO.
                ElseIf [Byte] = 4 Then
                    DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "4" 'respective IO.
                Else
                    DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "Not Set" 'respective IO.
                End If
            Next

        End If
    End Sub


    ''' <summary>
    ''' Runs only while no EEPROM read or write is pending. It sets Passkey_RequestInfo and
    ''' SubmitSchedule before asking for 15 bytes of the security block. This marks the request as
    ''' part of a schedule update, unlike the settings pre-check, which leaves SubmitSchedule alone.
    ''' </summary>
    Private Sub Button_DownloadSchedule_PreCheck_Click(sender As Object, e As EventArgs) Handles Button_UpdateSchedule.Click
        If ReadEEPROMRequest = False And WriteEEPROMRequest = False Then
            SubmitPassword.Passkey_RequestInfo = True
            SubmitSchedule = True
            ' The EEPROM address is split into a high byte, Int(addr / 256), and a low byte, the
            ' remainder. For an address of 300 that gives 1 and 44.
            If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SECURITY / 256), (EEPROM_SECURITY - (Int(EEPROM_SECURITY / 256) * 256)), 15) = True Then
                WriteToConsole("Request for Security Setting Sent OK", False)
            Else
                WriteToConsole("Request for Security Setting Failed to Send", False)
                MsgBox("Cannot establish link to IXSAVIO, Update Aborted")
                ' If the request could not be sent, Passkey_RequestInfo is cleared and no password
                ' prompt follows.
                SubmitPassword.Passkey_RequestInfo = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passkey slot 1 guards the schedule. A nonzero slot sets the expected passkey, shows
    ''' SubmitPassword and hides this form. A zero slot writes the schedule at once.
    ''' </summary>
    Public Sub ValidateScheduleSecuirty()
        If SubmitPassword.IXSAVIO_Passkeys(1) > 0 Then
            SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(1)
            SubmitPassword.Show()
            Me.Hide()
        Else
            UpdateSchedule()
        End If
    End Sub

    ''' <summary>
    ''' Rows are encoded in grid order, but the buffer offset comes from the timer number in column
    ''' 0, not the row index. Any unknown rota text shows a message, clears SubmitSchedule and
    ''' leaves before anything is sent, even if earlier rows have already been placed in the buffer.
    ''' </summary>
    Public Sub UpdateSchedule()
        For Counter As Integer = 0 To DataGridView_Schedule.Rows.Count - 1
            Dim TimerNo As Byte = Convert.ToByte(DataGridView_Schedule.Rows(Counter).Cells(0).Value)
            Dim Sched_RotaValue As Object = DataGridView_Schedule.Rows(Counter).Cells(1).Value
            Dim Sched_RotaValue_Byte As UInt16
            ' Matching is on the exact text, so imported or edited values must match one of the
            ' twelve patterns exactly.
            Select Case Sched_RotaValue
                Case "Off"
                    Sched_RotaValue_Byte = 0
                Case "M------"
                    Sched_RotaValue_Byte = 1
                Case "-T-----"
                    Sched_RotaValue_Byte = 2
                Case "--W----"
                    Sched_RotaValue_Byte = 3
                Case "---T---"
                    Sched_RotaValue_Byte = 4
                Case "----F--"
                    Sched_RotaValue_Byte = 5
                Case "-----S-"
                    Sched_RotaValue_Byte = 6
                Case "------S"
                    Sched_RotaValue_Byte = 7
                Case "MTWTF--"
                    Sched_RotaValue_Byte = 8
                Case "-----SS"
                    Sched_RotaValue_Byte = 9
                Case "MTWTFSS"
                    Sched_RotaValue_Byte = 10
                Case "M-W-F--"
                    Sched_RotaValue_Byte = 11
                Case Else
                    MsgBox("Invalid Rota Syntax at Position " & Counter.ToString)
                    SubmitSchedule = False
                    Exit Sub
            End Select

            Dim Sched_OnHour, Sched_OnMinute As Byte
            Dim Sched_OffHour, Sched_OffMinute As Byte
            ' Times are read only for timers that are not Off. An Off row writes zeros, so its
            ' time cells may be blank, as ImportSchedule leaves them for malformed lines. For
            ' active rows the text is split on ":", so "7:5" gives 7 and 5. Convert.ToByte throws
            ' on text that is not numeric or on a value above 255.
            If Sched_RotaValue_Byte <> 0 Then
                Dim Sched_OnTime As String() = DataGridView_Schedule.Rows(Counter).Cells(2).Value.ToString.Split(":")
                Sched_OnHour = Convert.ToByte(Sched_OnTime(0))
                Sched_OnMinute = Convert.ToByte(Sched_OnTime(1))
                Dim Sched_OffTime As String() = DataGridView_Schedule.Rows(Counter).Cells(3).Value.ToString.Split(":")
                Sched_OffHour = Convert.ToByte(Sched_OffTime(0))
                Sched_OffMinute = Convert.ToByte(Sched_OffTime(1))
            Else
                Sched_OnHour = 0
                Sched_OnMinute = 0
                Sched_OffHour = 0
                Sched_OffMinute = 0
            End If


            ' Timer "03" gives offset (3 - 1) * 5 = 10, so it fills bytes 10 to 14, the same
            ' layout Schedule_LoadfromData reads from index 6 onward.
            Dim TimerOffset As Integer = (TimerNo - 1) * 5
            SerialData_DataToWrite(TimerOffset) = Sched_RotaValue_Byte
            SerialData_DataToWrite(TimerOffset + 1) = Sched_OnHour
            SerialData_DataToWrite(TimerOffset + 2) = Sched_OnMinute
            SerialData_DataToWrite(TimerOffset + 3) = Sched_OffHour
            SerialData_DataToWrite(TimerOffset + 4) = Sched_OffMinute

        Next

        ' The length 125 covers 25 timers of 5 bytes each, sent from the buffer to the address
        ' split from EEPROM_SCHEDULE.
        If IXSAVIO_SendUSBWrite(0, 81, Int(EEPROM_SCHEDULE / 256), (EEPROM_SCHEDULE - (Int(EEPROM_SCHEDULE / 256) * 256)), 125) = True Then
            WriteToConsole("Schedule Data Sent OK", False)
        Else
            WriteToConsole("Schedule Data Failed to Send", False)
        End If

        ' The flag is cleared whether or not the write was sent.
        SubmitSchedule = False
    End Sub


    ''' <summary>
    ''' Writes one valve byte per row, indexed by row position rather than timer number, and sends
    ''' all 25 to the EEPROM_SCHEDULEMANIFOLD address. Any value outside "Not Set" and "1" to "4" is
    ''' sent as 0.
    ''' </summary>
    Public Sub UpdateScheduleTanks()
        For Counter As Integer = 0 To DataGridView_Schedule.Rows.Count - 1

            Dim ValveChosen As Object = DataGridView_Schedule.Rows(Counter).Cells(4).Value '1,2.....
            Dim ValveBeingUsed As Byte

            Select Case ValveChosen
                Case "Not Set"
                    ValveBeingUsed = 0
                Case "1"
                    ValveBeingUsed = 1
                Case "2"
                    ValveBeingUsed = 2
                Case "3"
                    ValveBeingUsed = 3
                Case "4"
                    ValveBeingUsed = 4
                Case Else
                    ValveBeingUsed = 0
            End Select

            SerialData_DataToWrite(Counter) = ValveBeingUsed
        Next
        If IXSAVIO_SendUSBWrite(0, 81, Int(EEPROM_SCHEDULEMANIFOLD / 256), (EEPROM_SCHEDULEMANIFOLD - (Int(EEPROM_SCHEDULEMANIFOLD / 256) * 256)), 25) = True Then
            WriteToConsole("Schedule Tank Data Sent OK", False)
        Else
            WriteToConsole("Schedule tank Data Failed to Send", False)
        End If

        SubmitSchedule = False
    End Sub


    ''' <summary>
    ''' Imports a schedule file of "rota,on,off" lines. Once the file has at least one line, the
    ''' grid is rebuilt with 25 fresh rows and every valve reset to "Not Set". The file carries no
    ''' valve data. Lines after the 25th are ignored, and rows with no matching line keep empty
    ''' cells.
    ''' </summary>
    Private Sub ImportSchedule()
        Dim result As DialogResult = LoadIXSAVIOSchedule.ShowDialog()
        If result = DialogResult.OK Then
            Dim NewLineData As String() = System.IO.File.ReadAllLines(LoadIXSAVIOSchedule.FileName)
            ' An empty file leaves the current grid as it was, but the page still switches.
            If NewLineData.Length > 0 Then
                DataGridView_Schedule.Rows.Clear()
                For rowcounter = 0 To 24
                    DataGridView_Schedule.Rows.Add()
                    DataGridView_Schedule.Rows(rowcounter).Cells(0).Value = Format(rowcounter + 1, "00")
                    Dim AddedBox As New DataGridViewComboBoxCell()
                    AddedBox.Items.Add("Not Set")
                    AddedBox.Items.Add("1")
                    AddedBox.Items.Add("2")
                    AddedBox.Items.Add("3")
                    AddedBox.Items.Add("4")
                    DataGridView_Schedule.Rows(rowcounter).Cells(4) = AddedBox
                    DataGridView_Schedule.Rows(rowcounter).Cells(4).Value = "Not Set"
                Next

                For Counter As Integer = 0 To NewLineData.Length - 1

                    If Counter < 25 Then
                        Dim Row As Integer = Counter
                        Dim LineData As String() = NewLineData(Counter).Split(",")

                        ' Only lines with exactly three fields are copied, and without validation;
                        ' UpdateSchedule rejects bad rota text later. Any other line turns that
                        ' row Off with blank times. ScheduleFromDevice is held True only while the
                        ' three cells are set.
                        If LineData.Length = 3 Then
                            ScheduleFromDevice = True

                            DataGridView_Schedule.Rows(Row).Cells(1).Value = LineData(0)
                            DataGridView_Schedule.Rows(Row).Cells(2).Value = LineData(1)
                            DataGridView_Schedule.Rows(Row).Cells(3).Value = LineData(2)

                            ScheduleFromDevice = False

                        Else
                            DataGridView_Schedule.Rows(Row).Cells(1).Value = "Off"
                            DataGridView_Schedule.Rows(Row).Cells(2).Value = ""
                            DataGridView_Schedule.Rows(Row).Cells(3).Value = ""
                        End If
                    End If
                Next
            End If
            SwitchPage(3)
        End If
    End Sub

    ''' <summary>
    ''' Runs only while the schedule panel is visible. It writes 25 lines in the same "rota,on,off"
    ''' format that ImportSchedule reads, so column 4 (the valve) is not saved.
    ''' </summary>
    Private Sub ExportSchedule()
        If ManagedPanel_Schedule.Visible = True Then
            Dim result As DialogResult = SaveIXSAVIOSchedule.ShowDialog()
            If result = DialogResult.OK Then
                Dim FileLine As String() = New String(24) {}
                For rowcounter = 0 To 24
                    FileLine(rowcounter) = DataGridView_Schedule.Rows(rowcounter).Cells(1).Value + "," + DataGridView_Schedule.Rows(rowcounter).Cells(2).Value + "," + DataGridView_Schedule.Rows(rowcounter).Cells(3).Value
                Next
                System.IO.File.WriteAllLines(SaveIXSAVIOSchedule.FileName, FileLine)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sends the same security-block request as the schedule button but leaves SubmitSchedule
    ''' unset, so this request belongs to a settings download.
    ''' </summary>
    Private Sub Button_DownloadSettings_PreCheck_Click(sender As Object, e As EventArgs) Handles Button_Download_PreCheck.Click
        If ReadEEPROMRequest = False And WriteEEPROMRequest = False Then
            SubmitPassword.Passkey_RequestInfo = True
            If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SECURITY / 256), (EEPROM_SECURITY - (Int(EEPROM_SECURITY / 256) * 256)), 15) = True Then
                WriteToConsole("Request for Security Setting Sent OK", False)
            Else
                WriteToConsole("Request for Security Setting Failed to Send", False)
                MsgBox("Cannot establish link to IXSAVIO, Update Aborted")
                SubmitPassword.Passkey_RequestInfo = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first row of the settings grid is consulted. Its column 0 text is split on "-", and
    ''' the part before it is split on ".", so the category is the text before the first ".". For
    ''' example, "12.3-Foo.Bar" gives category "12". The category is then matched against the
    ''' EEPROM_* values.
    ''' </summary>
    Private Sub Button_DownloadSettings_PostCheck()
        If DataGridView_Setting.RowCount > 0 Then
            Dim EEPROM_Address As String = DataGridView_Setting.Rows(0).Cells(0).Value.ToString
            Dim EEPROM_Details As String() = EEPROM_Address.Split("-")
            Dim EEPROM_AddressDetails As String() = EEPROM_Details(0).Split(".")
            Dim EEPROM_NameDetails As String()
            ' Without a "-" in the text, the name details become a single "Null" entry.
            If EEPROM_Details.Length = 2 Then
                EEPROM_NameDetails = EEPROM_Details(1).Split(".")
            Else
                ReDim EEPROM_NameDetails(0)
                EEPROM_NameDetails(0) = "Null"
            End If

            ' The system time selection is checked before the category and uses passkey slot 3.
            ' Either way this method returns here without reaching the category match.
            If Label_IOSelected.Text = "IXSAVIO System Time" Then
                If SubmitPassword.IXSAVIO_Passkeys(3) > 0 Then
                    SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(3)
                    SubmitPassword.Show()
                    Me.Hide()
                    Exit Sub
                Else
                    Button_DownloadSettings_AfterPasskey()
                    Exit Sub
                End If
            End If

            Dim EEPROM_Cat As String = EEPROM_AddressDetails(0)

            ' Each group of categories is tied to one passkey slot from 2 to 8. A nonzero slot
            ' shows the password form and returns. A zero slot, or a category matching no case,
            ' falls through to Button_DownloadSettings_AfterPasskey below.
            Select Case EEPROM_Cat
                Case EEPROM_LOGGINGTIME
                    If SubmitPassword.IXSAVIO_Passkeys(2) > 0 Then
                        'Open SubmitPassword.vb Page
                        SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(2)
                        SubmitPassword.Show()
                        Me.Hide()
                        Exit Sub
                    End If
                Case EEPROM_SERVICEREMINDERS1, EEPROM_SERVICEREMINDERS2, EEPROM_SERVICEREMINDERS3, EEPROM_SERVICEREMINDERS4, EEPROM_SERVICEREMINDERS5
                    If SubmitPassword.IXSAVIO_Passkeys(3) > 0 Then
                        'Open SubmitPassword.vb Page
                        SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(3)
                        SubmitPassword.Show()
                        Me.Hide()
                        Exit Sub
                    End If
                Case EEPROM_TIMERSINFO
                    If SubmitPassword.IXSAVIO_Passkeys(4) > 0 Then
                        'Open SubmitPassword.vb Page
                        SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(4)
                        SubmitPassword.Show()
                        Me.Hide()
                        Exit Sub
                    End If
                Case EEPROM_SYSTEM, EEPROM_SECURITY, EEPROM_DUTYCLETIMERS, EEPROM_PARTICLECOUNTER, EEPROM_DOSING
                    If SubmitPassword.IXSAVIO_Passkeys(5) > 0 Then
                        'Open SubmitPassword.vb Page
                        SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(5)
                        SubmitPassword.Show()
                        Me.Hide()
                        Exit Sub
                    End If
                Case EEPROM_ANALOGUEINPUT1, EEPROM_ANALOGUEINPUT2, EEPROM_ANALOGUEINPUT3, EEPROM_ANALOGUEINPUT4, EEPROM_ANALOGUEINPUT5, EEPROM_ANALOGUEINPUT6, EEPROM_DIGITALINPUT1, EEPROM_DIGITALINPUT2, EEPROM_DIGITALINPUT3, EEPROM_DIGITALINPUT4, EEPROM_DIGITALINPUT5, EEPROM_OUTPUTS, EEPROM_VALVES, EEPROM_TEMPERATURE, EEPROM_RELAYCONFIGURATION, EEPROM_MANIFOLD
                    If SubmitPassword.IXSAVIO_Passkeys(6) > 0 Then
                        'Open SubmitPassword.vb Page
                        SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(6)
                        SubmitPassword.Show()
                        Me.Hide()
                        Exit Sub
                    End If
                Case EEPROM_MODBUS
                    If SubmitPassword.IXSAVIO_Passkeys(7) > 0 Then
                        'Open SubmitPassword.vb Page
                        SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(7)
                        SubmitPassword.Show()
                        Me.Hide()
                        Exit Sub
                    End If
                Case EEPROM_OEM, EEPROM_SECURITY_OEMPASSKEY
                    If SubmitPassword.IXSAVIO_Passkeys(8) > 0 Then
                        'Open SubmitPassword.vb Page
                        SubmitPassword.Passkey_Expected = SubmitPassword.IXSAVIO_Passkeys(8)
                        SubmitPassword.Show()
                        Me.Hide()
                        Exit Sub
                    End If
            End Select

            Button_DownloadSettings_AfterPasskey()
        End If
    End Sub

End Class
