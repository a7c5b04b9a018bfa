Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The "IXSAVIO System Time" selection sends an 8-byte clock command. Any other selection
    ''' writes every grid row into IXSAVIOVirtualEEPROM and sends one contiguous block.
    ''' </summary>
    Public Sub Button_DownloadSettings_AfterPasskey()
        'This routine is used to download the settings on the IXSAVIO RTU from the EEPROM Virtually stored on the ARLxEXP PC program  *****
        'This application is converting values selected by the user into values which are validated and written to EEPROM memory    *****
        Dim SavedSelection(255) As String
        Dim StartByte As Integer
        Dim EndByte As Integer
        Dim CommandIDByte As UInt16

        'Special code for Set System Time
        If Label_IOSelected.Text = "IXSAVIO System Time" Then
            'Use the command Identifier (CommandID) as the time to set
            Try
                ' A year below 2000 or a non-numeric cell cannot fit the UInt16, so it throws and
                ' the year is sent as 0. Example: 2024 gives 24, split below into byte 0 = 0 and
                ' byte 1 = 24.
                CommandIDByte = DataGridView_Setting.Rows(0).Cells(2).Value - 2000
            Catch ex As Exception
                CommandIDByte = 0
            End Try
            'set the command Identifier first using last 2 digits of year
            SerialData_DataToWrite(0) = Int(CommandIDByte / 256)
            SerialData_DataToWrite(1) = CommandIDByte - SerialData_DataToWrite(0) * 256
            'set the extra RTC info ie: day of week, daylight savings in future version
            For devicecounter As Integer = 1 To 6
                'Save Selected value as index of combobox, otherwise save DataGridView Value e.g. Timing settings
                Dim StringFromTag As String = DataGridView_Setting.Rows(devicecounter).Cells(2).Tag.ToString
                ' A tag without a comma marks a free-entry cell. A comma-separated tag lists the
                ' dropdown choices, and the saved value is the index of the chosen one, counted
                ' from 0.
                Dim tagarray() As String = StringFromTag.Split(",")

                If tagarray.Length = 1 Then
                    'If tag length is 1 then value in cell is not part of a dropdown list box
                    SavedSelection(devicecounter) = DataGridView_Setting.Rows(devicecounter).Cells(2).Value
                Else
                    'If tag length is > 1 then value in cell is part of a dropdown list box so need to find the original index
                    For dropdownboxcounter As Integer = 0 To tagarray.Length - 2
                        ' The last item of the tag is never compared. If several items match, the
                        ' last one wins. If none match, the saved selection stays Nothing.
                        If tagarray(dropdownboxcounter) = DataGridView_Setting.Rows(devicecounter).Cells(2).Value Then
                            SavedSelection(devicecounter) = dropdownboxcounter.ToString
                        End If
                    Next
                End If
                Dim SavedSelectionvalue As Byte

                Try
                    ' A selection that cannot be converted to a byte is sent as 1.
                    SavedSelectionvalue = SavedSelection(devicecounter)
                Catch ex As Exception
                    SavedSelectionvalue = 1
                End Try
                ' Rows 1 to 6 land in bytes 2 to 7, which with the two year bytes make the 8 bytes
                ' sent.
                SerialData_DataToWrite(1 + devicecounter) = SavedSelectionvalue
            Next
            'IXSAVIO_USBWrite Write SerialData_DataToWrite(0) and (1) as year, followed by the extra RTC info
            If IXSAVIO_SendUSBWrite(2, 81, 0, 0, 8) = True Then
                WriteToConsole("Configuration Data Sent OK", False)
            Else
                WriteToConsole("Configuration Data Failed to Send", False)
            End If


        Else
            'Start of special code to download settings which have been modified in the Settings tab 
            If DataGridView_Setting.RowCount > 0 Then
                For iocounter As Integer = 0 To DataGridView_Setting.RowCount - 1
                    'Save Selected value as index of combobox, otherwise save DataGridView Value e.g. Timing settings
                    Dim StringFromTag As String = DataGridView_Setting.Rows(iocounter).Cells(2).Tag.ToString
                    Dim tagarray() As String = StringFromTag.Split(",")

                    If tagarray.Length = 1 Then
                        'If tag length is 1 then value in cell is not part of a dropdown list box
                        SavedSelection(iocounter) = DataGridView_Setting.Rows(iocounter).Cells(2).Value
                    Else
                        'If tag length is > 1 then value in cell is part of a dropdown list box so need to find the original index
                        For dropdownboxcounter As Integer = 0 To tagarray.Length - 2
                            If tagarray(dropdownboxcounter) = DataGridView_Setting.Rows(iocounter).Cells(2).Value Then
                                SavedSelection(iocounter) = dropdownboxcounter.ToString
                            End If
                        Next
                    End If

                    ' The address cell reads "byte.bit" for a bit, "byte" for a single byte, or
                    ' "start-end" for a byte range, as built by Settings_Digital_LoadfromData.
                    Dim cellvalueRange As String = DataGridView_Setting.Rows(iocounter).Cells(0).Value.ToString
                    Dim DataRangesCells() As String = cellvalueRange.Split("-")
                    'Datarangescells(0) will exist, datarangescell(1) will only exist if SETTING consists of multiple bytes (not binary values), process starts from 1 not zero therefore as valid settings start from 1.0
                    Dim DataRangesCells1() As String = DataRangesCells(0).Split(".")
                    Dim DataRangesCells2() As String

                    If DataRangesCells.Length = 2 Then
                        DataRangesCells2 = DataRangesCells(1).Split(".")
                    Else
                        ' The placeholder only makes DataRangesCells2(0) exist; EndByte reads it
                        ' only when the address holds a range.
                        ReDim DataRangesCells2(0)
                        DataRangesCells2(0) = "Null"
                    End If

                    'Assume the first data byte will be a bit
                    If iocounter = 0 Then
                        ' StartByte comes only from the first row and EndByte only from the last,
                        ' so the rows must run in ascending address order. Every byte between them
                        ' is sent, including bytes no row touched, which keep whatever the virtual
                        ' EEPROM already holds.
                        StartByte = DataRangesCells1(0)
                    End If
                    If iocounter = (DataGridView_Setting.RowCount - 1) Then
                        If DataRangesCells.Length = 2 Then
                            EndByte = DataRangesCells2(0)
                        Else
                            EndByte = DataRangesCells1(0)
                        End If
                    End If
                    ' StartByte is taken from row 0 only, so when the block starts at
                    ' EEPROM_TIMERSINFO every row in the grid is forced to 0, both in the grid and
                    ' in what is written, not just the first row.
                    If StartByte = EEPROM_TIMERSINFO Then
                        'reset all timer info to match IXSAVIO requirements
                        DataGridView_Setting.Rows(iocounter).Cells(2).Value = "0"
                        SavedSelection(iocounter) = "0"
                    End If

                    'Write the values from Data Grid View to the EEPROM
                    Dim cellDatatype As String = DataGridView_Setting.Rows(iocounter).Cells(3).Value.ToString

                    Select Case cellDatatype
                        Case "bit"
                            'need to call routine for writing to a bit
                            Set_IXSAVIOMemory_bitset(DataRangesCells1(0), DataRangesCells1(1), SavedSelection(iocounter))
                        Case "Int8"
                            Set_IXSAVIOMemory_byteset(DataRangesCells1(0), SavedSelection(iocounter))
                        Case "ASCII"
                            Dim NumberBytes As Integer
                            ' Both ends are inclusive, so 304-313 gives 10 bytes.
                            NumberBytes = Convert.ToUInt32(DataRangesCells2(0)) - Convert.ToUInt32(DataRangesCells1(0)) + 1
                            Set_IXSAVIOMemory_ASCIIset(DataRangesCells1(0), NumberBytes, SavedSelection(iocounter))
                        Case "UInt16"
                            Set_IXSAVIOMemory_UInt16(DataRangesCells1(0), 1, SavedSelection(iocounter))
                        Case "UInt16 x10"
                            ' The entered value is stored times ten, so 2.5 is written as 25.
                            Set_IXSAVIOMemory_UInt16(DataRangesCells1(0), 10, SavedSelection(iocounter))
                        Case Else
                            ' An unknown type leaves that row's bytes unchanged in the virtual
                            ' EEPROM, but they are still sent if they lie between StartByte and
                            ' EndByte.
                            MsgBox("Unknown Data Type")
                    End Select
                Next
                'Now Start IXSAVIO Write process to write all values to the EEPROM
                'Copy the bytes from StartByte to EndByte of the virtual EEPROM to the data to write
                For Byte_Counter As Integer = StartByte To EndByte
                    ' SerialData_DataToWrite is filled from index 0 and must hold EndByte -
                    ' StartByte + 1 bytes. Example: rows loaded for register 300 span 300.0 to
                    ' 304-313, so 14 bytes are sent, with the start address split into high byte 1
                    ' and low byte 44.
                    SerialData_DataToWrite(Byte_Counter - StartByte) = IXSAVIOVirtualEEPROM(Byte_Counter)
                Next
                'IXSAVIO_USBWrite Start Write Confirmed if OK else send error message
                If IXSAVIO_SendUSBWrite(0, 81, Int(StartByte / 256), StartByte - Int(StartByte / 256) * 256, EndByte - (StartByte) + 1) = True Then
                    WriteToConsole("Configuration Data Sent OK", False)
                Else
                    WriteToConsole("Configuration Data Failed to Send", False)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' A value of 0 clears the bit, 1 sets it, and any other number clears it.
    ''' </summary>
    Private Sub Set_IXSAVIOMemory_bitset(ByVal EEPROM_BYTE_START As Integer, ByVal EEPROM_BIT_START As Integer, ByVal EEPROM_BIT_VALUE As String)
        'Routine is used to change Single Bit Value IXSAVIOVirtualEEPROM
        Dim EEPROM_BIT_VALUE_Byte As Byte
        Dim EEPROM_ORIGINAL_BYTE_VALUE As Byte

        Try
            EEPROM_BIT_VALUE_Byte = Convert.ToByte(EEPROM_BIT_VALUE)
        Catch ex As Exception
            ' Text that does not convert sets the bit. A Nothing selection converts to 0 and
            ' clears it.
            EEPROM_BIT_VALUE_Byte = 1
        End Try

        EEPROM_ORIGINAL_BYTE_VALUE = IXSAVIOVirtualEEPROM(EEPROM_BYTE_START)
        Select Case EEPROM_BIT_VALUE_Byte
            Case 0
                IXSAVIOVirtualEEPROM(EEPROM_BYTE_START) = ClearBit(EEPROM_ORIGINAL_BYTE_VALUE, EEPROM_BIT_START)
            Case 1
                IXSAVIOVirtualEEPROM(EEPROM_BYTE_START) = SetBit(EEPROM_ORIGINAL_BYTE_VALUE, EEPROM_BIT_START)
            Case Else
                IXSAVIOVirtualEEPROM(EEPROM_BYTE_START) = ClearBit(EEPROM_ORIGINAL_BYTE_VALUE, EEPROM_BIT_START)
        End Select
    End Sub

    Function SetBit(ByVal InByte As Byte, ByVal Bit As Byte) As Byte
        ' Bit is expected to be 0 to 7. 2 ^ Bit is a Double, so the result is converted back to a
        ' Byte: InByte 1 with Bit 3 gives 9.
        SetBit = InByte Or (2 ^ Bit)
    End Function

    Function ClearBit(ByVal InByte As Byte, ByVal Bit As Byte) As Byte
        ' Example: InByte &HFF with Bit 3 gives &HF7.
        ClearBit = InByte And Not (2 ^ Bit)
    End Function

    Private Sub Set_IXSAVIOMemory_byteset(ByVal EEPROM_BYTE_START As Integer, ByVal EEPROM_BYTE_VALUE As String)
        Dim EEPROM_BYTE_VALUE_Byte As Byte
        Try
            EEPROM_BYTE_VALUE_Byte = Convert.ToByte(EEPROM_BYTE_VALUE)
        Catch ex As Exception
            ' Text that is not a number from 0 to 255 stores &HFF. A Nothing value converts to 0
            ' instead.
            EEPROM_BYTE_VALUE_Byte = &HFF
        End Try
        IXSAVIOVirtualEEPROM(EEPROM_BYTE_START) = EEPROM_BYTE_VALUE_Byte
    End Sub

    ''' <summary>
    ''' A string longer than ASCII_LENGTH is cut to ASCII_LENGTH characters. A Nothing string fills
    ''' the whole field with spaces.
    ''' </summary>
    Private Sub Set_IXSAVIOMemory_ASCIIset(ByVal EEPROM_BYTE_START As Integer, ByVal ASCII_LENGTH As Integer, ByVal ASCII_STRING As String)
        'Routine is used to write a string value to a specific byte in the IXSAVIOVirtualEEPROM, and ensures if the string is shorter than the required number of bytes a space is added
        Dim ASCII_BYTE_VALUE As Byte
        Dim bytecounter As Integer
        If Not (IsNothing(ASCII_STRING)) Then
            For bytecounter = 1 To ASCII_LENGTH
                If (bytecounter > ASCII_STRING.Length) Then
                    ASCII_BYTE_VALUE = Asc(" ")
                    IXSAVIOVirtualEEPROM(EEPROM_BYTE_START + (bytecounter - 1)) = ASCII_BYTE_VALUE
                Else
                    ASCII_BYTE_VALUE = Convert.ToByte(Asc(Mid(ASCII_STRING, bytecounter, 1)))
                    IXSAVIOVirtualEEPROM(EEPROM_BYTE_START + (bytecounter - 1)) = ASCII_BYTE_VALUE
                End If
            Next
        Else
            For bytecounter = 1 To ASCII_LENGTH
                IXSAVIOVirtualEEPROM(EEPROM_BYTE_START + (bytecounter - 1)) = Asc(" ")
            Next
        End If
    End Sub

    Private Sub Set_IXSAVIOMemory_UInt16(ByVal EEPROM_BYTE_START As Integer, ByVal INT16_MULTIPLIER As Integer, ByVal EEPROM_VALUE As String)
        'Routine stars by 1) converting EEPROM_VALUE into an UInt16, 2) multiplying it by INT16_MULTIPLER, 3) convert that after multiplication into 2 bytes, 4) save 2 bytes to the virtual EEPROM values IXSAVIOVirtualEEPROM
        Dim EEPROM_VALUE_Int16 As Decimal
        Try
            ' Text that does not parse, including an empty string, becomes 65535 before any
            ' scaling. Nothing converts to 0.
            EEPROM_VALUE_Int16 = Convert.ToDecimal(EEPROM_VALUE)
            EEPROM_VALUE_Int16 = EEPROM_VALUE_Int16 * INT16_MULTIPLIER
        Catch ex As Exception
            EEPROM_VALUE_Int16 = 65535
        End Try
        Dim EEPROM_VALUE_UInt16 As UInt16
        Try
            ' A result below 0 or above 65535 is stored as 65535. A fractional result is rounded
            ' to the nearest whole number with ties to even, so 24.5 is stored as 24.
            EEPROM_VALUE_UInt16 = Convert.ToUInt16(EEPROM_VALUE_Int16)
        Catch ex As Exception
            EEPROM_VALUE_UInt16 = 65535
        End Try
        ' The high byte is stored first, so 1000 becomes 3 then 232.
        IXSAVIOVirtualEEPROM(EEPROM_BYTE_START) = Int(EEPROM_VALUE_UInt16 / 256)
        IXSAVIOVirtualEEPROM(EEPROM_BYTE_START + 1) = EEPROM_VALUE_UInt16 - Int(EEPROM_VALUE_UInt16 / 256) * 256
    End Sub

    ''' <summary>
    ''' Bytes read: 3-4 register address (high byte first), 6 basic setting bits, 7 delay time, 8
    ''' and 9 associated flags, 10-19 name. The rows are built in ascending address order, which the
    ''' download relies on to find StartByte and EndByte.
    ''' </summary>
    Private Sub Settings_Digital_LoadfromData(ByVal USBDataBytes() As Byte)
        'This routine clears the last settings board tab datagrid view, and repopulates it with the current base board information
        'Important: this setting tab must be setup with names which match BOARD SETTING = PARAMETER NAME, CURRENT SETTING value matches USBDataBytes
        'Clear data grid view
        DataGridView_Setting.Rows.Clear()
        Dim CurrentIO_BasicSetting As Byte = USBDataBytes(6)
        Dim CurrentIO_BasicBits As String = Convert.ToString(CurrentIO_BasicSetting, 2).PadLeft(8, "0")
        Dim CurrentIO_TimingSetting As Integer = USBDataBytes(7)
        Dim CurrentIO_SetupFlags1 As Byte = USBDataBytes(8)
        Dim CurrentIO_SetupFlags2 As Byte = USBDataBytes(9)

        Dim CurrentIO_AssoicatedBits1 As String = Convert.ToString(CurrentIO_SetupFlags1, 2).PadLeft(8, "0")

        Dim CurrentIO_AssoicatedBits2 As String = Convert.ToString(CurrentIO_SetupFlags2, 2).PadLeft(8, "0")


        Dim CurrentIO_TagName As String = ""

        'Retrieve the tag name from the USBDataBytes
        Dim test_byte As Byte
        For test_counter As Integer = 10 To 19
            test_byte = USBDataBytes(test_counter)
            ' Bytes outside 32-127 are dropped rather than replaced, so the name can be shorter
            ' than 10 characters. On download it is padded back with spaces.
            If test_byte >= 32 And test_byte <= 127 Then
                CurrentIO_TagName = CurrentIO_TagName & Chr(test_byte)
            End If
        Next
        Dim CurrentRowDGV_IO_Reg As UInt16
        ' Example: bytes 3 and 4 holding 1 and 44 give register 300.
        CurrentRowDGV_IO_Reg = USBDataBytes(3) * 256 + USBDataBytes(4)
        'Following for Each Tag name displayed in Datagridview "Timer Settings" Tab, populate it with the current setting
        Dim BitReady As String

        BitReady = GetBinaryAsYesNo(CurrentIO_BasicBits, 0)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".0", "Enabled", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_BasicBits, 1)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".1", "Monitor only when running", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsLowHigh(CurrentIO_BasicBits, 2)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".2", "Alarm State", BitReady, "bit", Dropdown_LowHigh, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_BasicBits, 3)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".3", "Latching Alarm", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_BasicBits, 4)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".4", "Saves on Power Loss", "No", "bit", Dropdown_NoYes, True, True, False)
        BitReady = GetBinaryAsSecondsMinutes(CurrentIO_BasicBits, 5)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".5", "Delay Units", BitReady, "bit", Dropdown_SecondsMinutes, True, False, False)
        ' Each group sits one address further on: basic bits at N, delay at N+1, flags at N+2 and
        ' N+3, name at N+4 to N+13.
        CurrentRowDGV_IO_Reg += 1
        'Save delay time value
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString, "Delay Time", CurrentIO_TimingSetting.ToString, "Int8", Dropdown_Blank, False, False, False)

        CurrentRowDGV_IO_Reg += 1
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 0)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".0", "Beacon Alarms", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 1)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".1", "Audible Alarms", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 2)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".2", "Output 1 On", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 3)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".3", "Output 2 On", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 4)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".4", "Output 3 On", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 5)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".5", "Output 4 On", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 6)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".6", "Output 5 On", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits1, 7)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".7", "Output 6 On", BitReady, "bit", Dropdown_NoYes, True, False, False)

        CurrentRowDGV_IO_Reg += 1
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits2, 0)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".0", "Output 7 On", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits2, 1)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".1", "System Fault", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits2, 2)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".2", "System Start", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits2, 3)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".3", "Run Inhibit", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits2, 4)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".4", "Pulse Start", BitReady, "bit", Dropdown_NoYes, True, False, False)
        BitReady = GetBinaryAsYesNo(CurrentIO_AssoicatedBits2, 5)
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + ".5", "System Run End", BitReady, "bit", Dropdown_NoYes, True, False, False)
        CurrentRowDGV_IO_Reg += 1
        ' The range is inclusive, giving 10 bytes to match the 10 name bytes read from positions
        ' 10 to 19.
        Settings_Digital_DGVRowPopulate(CurrentRowDGV_IO_Reg.ToString + "-" + (CurrentRowDGV_IO_Reg + 9).ToString, "Input Name", CurrentIO_TagName, "ASCII", Dropdown_Blank, False, False, False)
    End Sub

End Class
