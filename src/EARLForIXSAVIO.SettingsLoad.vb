' Turns one configuration block received from the device as a byte array into rows of the settings
' grid, with one method for each block kind: analogue input, temperature, reminder, communication
' and security. Each method first clears DataGridView_Setting and reads the block's base address
' from bytes 3 and 4. It then reads the block's fields from byte 6 onward in a fixed order. Each
' field becomes one row through Settings_Digital_DGVRowPopulate, labelled with its address, so a
' running ConfigByteNumber counter is stepped by each field's width and must stay in step with the
' byte offsets being read. Flag bytes become 8-character binary strings that are passed, with a
' bit position, to the GetBinaryAs helpers, and coded bytes are clamped before they index a
' dropdown list.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Analogue layout: byte 6 is the flags, 7 the trip/high delay, 8 the input mode, 9-10 max,
    ''' 11-12 min, 13-14 and 15-16 two ADC values, 17-20 four action bytes, 21-30 the name, 31-34
    ''' the units and 35 the warning/low delay. The array must hold at least 36 bytes or the reads
    ''' below throw. Each row label equals the base address plus (payload index - 6); with base 100,
    ''' Max Value is labelled "103-104" and Units "125-128".
    ''' </summary>
    Private Sub Settings_Analogue_LoadfromData(ByVal USBDataBytes() As Byte)
        ' Set while rows are being added and cleared again after the last row below.
        ReadAnaloguesFromDevice = True
        'erase existing datagrid settings
        DataGridView_Setting.Rows.Clear()
        Dim data As Byte = USBDataBytes(6)
        ' Convert.ToString in base 2 drops leading zeros, so PadLeft restores a fixed width of 8
        ' characters, most significant bit first: 5 becomes "00000101". Without the padding, the
        ' positions passed to the GetBinaryAs helpers would land on different bits for small
        ' values.
        Dim dataInBinary As String = Convert.ToString(data, 2).PadLeft(8, "0")
        Dim DelayTime As Integer = USBDataBytes(7)
        Dim InputType As Integer = USBDataBytes(8)
        ' The two bytes are combined high byte first, and Byte * 256 is evaluated as Integer, so
        ' it cannot overflow. The sum is in tenths: bytes 0x01 and 0x2C give 300, and 300 / 10 =
        ' 30, formatted as "30.0" and converted back to Decimal. The range is 0 to 6553.5.
        Dim MaxVal As Decimal = Format((USBDataBytes(9) * 256 + USBDataBytes(10)) / 10, "0.0")
        Dim MinVal As Decimal = Format((USBDataBytes(11) * 256 + USBDataBytes(12)) / 10, "0.0")
        ' Same high-byte-first combination without scaling; the largest sum, 255 * 256 + 255 =
        ' 65535, fits UInt16 exactly.
        Dim v1 As UInt16 = CType(USBDataBytes(13) * 256 + USBDataBytes(14), UInt16)
        Dim v2 As UInt16 = CType(USBDataBytes(15) * 256 + USBDataBytes(16), UInt16)
        ' The first two action bytes hold the warning (or low) actions and the last two the trip
        ' (or high) actions, as the labels further down show.
        Dim data1 As Byte = USBDataBytes(17)
        Dim data2 As Byte = USBDataBytes(18)
        Dim data3 As Byte = USBDataBytes(19)
        Dim data4 As Byte = USBDataBytes(20)
        Dim dataInBinary1 As String = Convert.ToString(data1, 2).PadLeft(8, "0")
        Dim dataInBinary2 As String = Convert.ToString(data2, 2).PadLeft(8, "0")
        Dim dataInBinary3 As String = Convert.ToString(data3, 2).PadLeft(8, "0")
        Dim dataInBinary4 As String = Convert.ToString(data4, 2).PadLeft(8, "0")
        Dim AnalogueName As String = ""
        Dim units As String = ""
        Dim c As Byte
        ' Fixed 10-byte name field; only characters from 0x20 to 0x7F are kept, so padding and
        ' control bytes are dropped and the name may be shorter than 10 characters or empty.
        For i = 21 To 30
            c = USBDataBytes(i)
            If c >= &H20 And c <= &H7F Then
                AnalogueName = AnalogueName & Chr(c)
            End If
        Next
        ' Fixed 4-byte units field, filtered the same way as the name.
        For i = 31 To 34
            c = USBDataBytes(i)
            If c >= &H20 And c <= &H7F Then
                units = units & Chr(c)
            End If
        Next
        Dim Fail_delay As Byte = USBDataBytes(35)
        ' Base address of the block, high byte first from bytes 3 and 4; it corresponds to payload
        ' byte 6, and every later label is derived by adding an offset to it.
        Dim ConfigByteNumber As UInt16 = CType(USBDataBytes(3) * 256 + USBDataBytes(4), UInt16)
        Dim settingValue As String
        Dim HighLow As UInt16
        ' Every bit row of flag byte 6 uses the base address, with the bit position appended after
        ' a dot.
        settingValue = GetBinaryAsYesNo(dataInBinary, 0)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "Enabled", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary, 1)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "Monitor only when running", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsRisingFalling(dataInBinary, 2)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "Alarm State", settingValue, "bit", Dropdown_FallingRising, True)
        settingValue = GetBinaryAsYesNo(dataInBinary, 3)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "Latching Alarm", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary, 4)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "Saves on Power Loss", "No", "bit", Dropdown_NoYes, True, True)
        settingValue = GetBinaryAsSecondsMinutes(dataInBinary, 5)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "Delay Units", settingValue, "bit", Dropdown_SecondsMinutes, True)
        settingValue = GetBinaryAsDisabledEnabled(dataInBinary, 6)
        ' HighLow records the text from flag bit 6: 0 for "Disabled" and 1 otherwise. Later
        ' branches use it only to swap row labels (trip vs high delay, warning/trip vs low/high
        ' ADC values and actions, warning vs low delay). The bytes read and the addresses shown
        ' are the same either way.
        If settingValue = "Disabled" Then HighLow = 0 Else HighLow = 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".6", "Low/High Overide", settingValue, "bit", Dropdown_DisabledEnabled, True)

        ' The flag byte used one address, so the delay byte is at base+1.
        ConfigByteNumber += 1
        If HighLow = 0 Then
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Trip Delay Time", DelayTime.ToString, "Int8", Dropdown_Blank)
        Else
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "High Delay Time", DelayTime.ToString, "Int8", Dropdown_Blank)
        End If
        ' Input mode byte at base+2, turned into text by GetInputType.
        ConfigByteNumber += 1
        settingValue = GetInputType(InputType)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Input Mode", settingValue, "Int8", Dropdown_InputType, True)

        ' A two-byte field is labelled as a range "n-(n+1)", and the counter then moves on by 2;
        ' with base 100 this gives "103-104" and then 105 for Min Value.
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Max Value", MaxVal.ToString, "UInt16 x10", Dropdown_Blank)
        ConfigByteNumber += 2
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Min Value", MinVal.ToString, "UInt16 x10", Dropdown_Blank)
        ConfigByteNumber += 2
        ' v1 sits at base+7 and v2 at base+9; after both the counter is base+11, the first action
        ' byte.
        If HighLow = 0 Then
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "ADC Warning Value", v1.ToString, "UInt16", Dropdown_Blank)
            ConfigByteNumber += 2
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "ADC Trip Value", v2.ToString, "UInt16", Dropdown_Blank)
            ConfigByteNumber += 2
        Else
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "ADC Low Value", v1.ToString, "UInt16", Dropdown_Blank)
            ConfigByteNumber += 2
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "ADC High Value", v2.ToString, "UInt16", Dropdown_Blank)
            ConfigByteNumber += 2
        End If

        ' The action bytes sit at base+11 to base+14. In the first and third byte all eight bits
        ' get rows, and in the second and fourth only bits 0-5. All rows of one byte share its
        ' address, and the counter advances once per byte. This branch and the one below read the
        ' same bits and differ only in the label prefix.
        If HighLow = 0 Then
            settingValue = GetBinaryAsYesNo(dataInBinary1, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On Warning, Beacon Alarm", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On Warning, Audible Alarms", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On Warning, Output 1 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On Warning, Output 2 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On Warning, Output 3 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On Warning, Output 4 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 6)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".6", "On Warning, Output 5 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 7)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".7", "On Warning, Output 6 On", settingValue, "bit", Dropdown_NoYes, True)
            ' Second action byte at base+12.
            ConfigByteNumber += 1
            settingValue = GetBinaryAsYesNo(dataInBinary2, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On Warning, Output 7 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On Warning, System Faults", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On Warning, System Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On Warning, Run Inhibit", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On Warning, Pulse Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On Warning, System Run End", settingValue, "bit", Dropdown_NoYes, True)

            ' Third action byte at base+13, giving the trip actions.
            ConfigByteNumber += 1
            settingValue = GetBinaryAsYesNo(dataInBinary3, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On Trip, Beacon Alarm", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On Trip, Audible Alarms", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On Trip, Output 1 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On Trip, Output 2 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On Trip, Output 3 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On Trip, Output 4 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 6)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".6", "On Trip, Output 5 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 7)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".7", "On Trip, Output 6 On", settingValue, "bit", Dropdown_NoYes, True)
            ConfigByteNumber += 1
            settingValue = GetBinaryAsYesNo(dataInBinary4, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On Trip, Output 7 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On Trip, System Faults", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On Trip, System Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On Trip, Run Inhibit", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On Trip, Pulse Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On Trip, System Run End", settingValue, "bit", Dropdown_NoYes, True)

        Else
            ' Same bytes and bit positions as the branch above, labelled for the low and high
            ' thresholds.
            settingValue = GetBinaryAsYesNo(dataInBinary1, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On Low, Beacon Alarm", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On Low, Audible Alarms", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On Low, Output 1 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On Low, Output 2 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On Low, Output 3 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On Low, Output 4 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 6)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".6", "On Low, Output 5 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary1, 7)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".7", "On Low, Output 6 On", settingValue, "bit", Dropdown_NoYes, True)
            ConfigByteNumber += 1
            settingValue = GetBinaryAsYesNo(dataInBinary2, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On Low, Output 7 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On Low, System Faults", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On Low, System Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On Low, Run Inhibit", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On Low, Pulse Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary2, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On Low, System Run End", settingValue, "bit", Dropdown_NoYes, True)

            ConfigByteNumber += 1
            settingValue = GetBinaryAsYesNo(dataInBinary3, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On High, Beacon Alarm", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On High, Audible Alarms", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On High, Output 1 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On High, Output 2 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On High, Output 3 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On High, Output 4 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 6)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".6", "On High, Output 5 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary3, 7)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".7", "On High, Output 6 On", settingValue, "bit", Dropdown_NoYes, True)
            ConfigByteNumber += 1
            settingValue = GetBinaryAsYesNo(dataInBinary4, 0)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "On High, Output 7 On", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 1)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "On High, System Faults", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 2)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "On High, System Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 3)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "On High, Run Inhibit", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 4)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "On High, Pulse Start", settingValue, "bit", Dropdown_NoYes, True)
            settingValue = GetBinaryAsYesNo(dataInBinary4, 5)
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "On High, System Run End", settingValue, "bit", Dropdown_NoYes, True)

        End If
        ' After the fourth action byte the counter is base+14, so the name starts at base+15 and
        ' spans ten addresses, hence "+9" in the label and the step of 10.
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 9).ToString, "Input Name", AnalogueName, "ASCII", Dropdown_Blank)
        ' Units occupy base+25 to base+28, four addresses.
        ConfigByteNumber += 10
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 3).ToString, "Units", units, "ASCII", Dropdown_Blank)

        ' The last field is at base+29 and matches payload byte 35.
        ConfigByteNumber += 4
        If HighLow = 0 Then
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Warning Delay Time", Fail_delay.ToString, "Int8", Dropdown_Blank)
        Else
            Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Low Delay Time", Fail_delay.ToString, "Int8", Dropdown_Blank)
        End If

        ' Cleared only when the method reaches its end.
        ReadAnaloguesFromDevice = False

    End Sub

    ''' <summary>
    ''' Temperature layout: byte 6 is the flags, 7 the delay, 8-9 the trip value, 10-11 the reset
    ''' value and 12-13 two action bytes, so at least 14 bytes are needed. Labels run from base to
    ''' base+7.
    ''' </summary>
    Private Sub Temperature_LoadfromData(ByVal USBDataBytes() As Byte)
        'erase existing datagrid settings
        DataGridView_Setting.Rows.Clear()
        Dim data As Byte = USBDataBytes(6)
        Dim dataInBinary As String = Convert.ToString(data, 2).PadLeft(8, "0")
        Dim DelayTime As Integer = USBDataBytes(7)
        ' High byte first, in tenths, with no formatting step: bytes 0x00 and 0xFA give 250 / 10 =
        ' 25. The raw value is unsigned, so the result lies between 0 and 6553.5.
        Dim TripValue As Decimal = ((USBDataBytes(8) * 256 + USBDataBytes(9)) / 10)
        Dim ResetValue As Decimal = ((USBDataBytes(10) * 256 + USBDataBytes(11)) / 10)
        Dim data1 As Byte = USBDataBytes(12)
        Dim data2 As Byte = USBDataBytes(13)
        Dim dataInBinary1 As String = Convert.ToString(data1, 2).PadLeft(8, "0")
        Dim dataInBinary2 As String = Convert.ToString(data2, 2).PadLeft(8, "0")
        Dim ConfigByteNumber As UInt16 = CType(USBDataBytes(3) * 256 + USBDataBytes(4), UInt16)
        Dim settingValue As String
        settingValue = GetBinaryAsYesNo(dataInBinary, 0)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "Enabled", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary, 1)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "Monitor only when running", settingValue, "bit", Dropdown_NoYes, True)
        ' Here bit 2 is shown with low/high wording and list, where the analogue block uses
        ' falling/rising.
        settingValue = GetBinaryAsLowHigh(dataInBinary, 2)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "Alarm State", settingValue, "bit", Dropdown_LowHigh, True)
        settingValue = GetBinaryAsYesNo(dataInBinary, 3)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "Latching Alarm", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary, 4)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "Saves on Power Loss", "No", "bit", Dropdown_NoYes, True, True)
        settingValue = GetBinaryAsSecondsMinutes(dataInBinary, 5)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "Delay Units", settingValue, "bit", Dropdown_SecondsMinutes, True)
        ' Delay byte at base+1.
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Delay Time", DelayTime.ToString, "Int8", Dropdown_Blank)
        ' Trip value at base+2 to base+3, then reset value at base+4 to base+5.
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Trip Value (C)", TripValue.ToString, "UInt16 x10", Dropdown_Blank)
        ConfigByteNumber += 2
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Reset Value (C)", ResetValue.ToString, "UInt16 x10", Dropdown_Blank)
        ' First action byte at base+6, with a row for each of its eight bits.
        ConfigByteNumber += 2
        settingValue = GetBinaryAsYesNo(dataInBinary1, 0)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "Beacon Alarms", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary1, 1)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "Audible Alarms", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary1, 2)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "Output 1 On", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary1, 3)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "Output 2 On", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary1, 4)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".4", "Output 3 On", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary1, 5)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".5", "Output 4 On", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary1, 6)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".6", "Output 5 On", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary1, 7)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".7", "Output 6 On", settingValue, "bit", Dropdown_NoYes, True)

        ' Second action byte at base+7; only bits 0-3 get rows.
        ConfigByteNumber += 1
        settingValue = GetBinaryAsYesNo(dataInBinary2, 0)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "Output 7 On", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary2, 1)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".1", "System Stop", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary2, 2)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".2", "System Start", settingValue, "bit", Dropdown_NoYes, True)
        settingValue = GetBinaryAsYesNo(dataInBinary2, 3)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".3", "Pump Protect Mode", settingValue, "bit", Dropdown_NoYes, True)

    End Sub

    ''' <summary>
    ''' Reminder layout: byte 6 is the flags (only bit 0 gets a row), 7-8 the set time, 9-10 the
    ''' current time, 11 the active minutes and 12-21 the name, so at least 22 bytes are needed.
    ''' Labels are base, base+1 to 2, base+3 to 4, base+5 and base+6 to 15.
    ''' </summary>
    Private Sub Reminders_LoadfromData(ByVal USBDataBytes() As Byte)
        'erase existing datagrid settings
        DataGridView_Setting.Rows.Clear()
        Dim data As Byte = USBDataBytes(6)
        Dim dataInBinary As String = Convert.ToString(data, 2).PadLeft(8, "0")
        ' High byte first, unsigned from 0 to 65535, held as Decimal only for display; bytes 0x01
        ' and 0x00 give 256.
        Dim dataSetTime As Decimal = CType(USBDataBytes(7) * 256 + USBDataBytes(8), UInt16)
        Dim dataActiveTime As Decimal = CType(USBDataBytes(9) * 256 + USBDataBytes(10), UInt16)
        Dim dataActiveMinutes As Decimal = USBDataBytes(11)
        Dim reminderName As String = ""
        Dim c As Byte
        ' Fixed 10-byte name; only characters from 0x20 to 0x7F are kept, so padding is dropped.
        For i = 12 To 21
            c = USBDataBytes(i)
            If c >= &H20 And c <= &H7F Then
                reminderName = reminderName & Chr(c)
            End If
        Next
        Dim ConfigByteNumber As UInt16 = CType(USBDataBytes(3) * 256 + USBDataBytes(4), UInt16)
        Dim settingValue As String
        settingValue = GetBinaryAsYesNo(dataInBinary, 0)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + ".0", "Enabled", settingValue, "bit", Dropdown_NoYes, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Set Time", dataSetTime.ToString, "UInt16", Dropdown_Blank)
        ConfigByteNumber += 2
        ' The Current Time and Active Minutes rows pass False and True as the two trailing
        ' optional arguments, where Set Time leaves them at their defaults.
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Current Time", dataActiveTime.ToString, "UInt16", Dropdown_Blank, False, True)
        ConfigByteNumber += 2
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Active Minutes", dataActiveMinutes.ToString, "Int8", Dropdown_Blank, False, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 9).ToString, "Input Name", reminderName, "ASCII", Dropdown_Blank)

    End Sub

    ''' <summary>
    ''' Communication layout: byte 6 is the node address, 7 the baud code, 8 the parity code and 9 a
    ''' flag byte whose bit 0 gives the master/slave text. Labels run from base to base+3.
    ''' </summary>
    Private Sub Communication_LoadfromData(ByVal USBDataBytes() As Byte)
        'erase existing datagrid settings
        DataGridView_Setting.Rows.Clear()
        Dim NodeAddress As Byte = USBDataBytes(6)
        Dim BaudRateCode As Byte = USBDataBytes(7)
        Dim ParityCode As Byte = USBDataBytes(8)
        Dim data As Byte = USBDataBytes(9)
        Dim dataInBinary As String = Convert.ToString(data, 2).PadLeft(8, "0")
        ' Out-of-range codes are replaced before they index the dropdown lists: a baud code above
        ' 6 becomes 3 and a parity code above 2 becomes 0, so the indexes stay within 0-6 and 0-2.
        ' For example, a baud byte of 0xFF shows list entry 3.
        If BaudRateCode > 6 Then BaudRateCode = 3
        If ParityCode > 2 Then ParityCode = 0
        Dim ConfigByteNumber As UInt16 = CType(USBDataBytes(3) * 256 + USBDataBytes(4), UInt16)
        Dim settingValue As String
        ' The master/slave text is computed here, but its row is added last, at base+3.
        settingValue = GetBinaryAsMasterSlave(dataInBinary, 0)
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Node Address", NodeAddress.ToString, "Int8", Dropdown_Blank)

        ConfigByteNumber += 1
        ' The shown value is the list entry at the code's index, so it matches one of the
        ' dropdown's own choices.
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Baud Rate", Dropdown_BaudRate(BaudRateCode), "Int8", Dropdown_BaudRate, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Parity", Dropdown_Parity(ParityCode), "Int8", Dropdown_Parity, True, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Master/Slave", settingValue, "Int8", Dropdown_MasterSlave, True, True)

    End Sub

    ''' <summary>
    ''' Security layout: bytes 6-7, 8-9 and 10-11 are three 16-bit passwords, and bytes 12-20 are
    ''' nine menu security levels, so at least 21 bytes are needed. Labels run from base to base+14.
    ''' </summary>
    Private Sub Security_LoadfromData(ByVal USBDataBytes() As Byte)
        'erase existing datagrid settings
        DataGridView_Setting.Rows.Clear()
        ' High byte first: bytes 0x04 and 0xD2 give 1234.
        Dim low_pswrd As UInt16 = CType((USBDataBytes(6) * 256) + USBDataBytes(7), UInt16)
        Dim med_pswrd As UInt16 = CType((USBDataBytes(8) * 256) + USBDataBytes(9), UInt16)
        Dim high_pswrd As UInt16 = CType((USBDataBytes(10) * 256) + USBDataBytes(11), UInt16)
        Dim clock_security As Byte = USBDataBytes(12)
        ' Each level above 3 becomes 0, so the later index into Dropdown_SecurityOptions stays
        ' within 0-3; a stored 7 is shown as entry 0. The same rule is applied to each of the nine
        ' level bytes.
        If clock_security > 3 Then clock_security = 0
        Dim sched_security As Byte = USBDataBytes(13)
        If sched_security > 3 Then sched_security = 0
        Dim events_security As Byte = USBDataBytes(14)
        If events_security > 3 Then events_security = 0
        Dim reminders_security As Byte = USBDataBytes(15)
        If reminders_security > 3 Then reminders_security = 0
        Dim info_security As Byte = USBDataBytes(16)
        If info_security > 3 Then info_security = 0
        Dim setup_security As Byte = USBDataBytes(17)
        If setup_security > 3 Then setup_security = 0
        Dim io_security As Byte = USBDataBytes(18)
        If io_security > 3 Then io_security = 0
        Dim comms_security As Byte = USBDataBytes(19)
        If comms_security > 3 Then comms_security = 0
        Dim oem_security As Byte = USBDataBytes(20)
        If oem_security > 3 Then oem_security = 0
        Dim ConfigByteNumber As UInt16 = CType(USBDataBytes(3) * 256 + USBDataBytes(4), UInt16)
        ' The empty positions between commas keep those optional parameters at their defaults.
        ' Each password row passes True as the last argument, and the high password also sets the
        ' argument before it.
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Low Level Password", low_pswrd.ToString, "UInt16", Dropdown_Blank, , , True)
        ConfigByteNumber += 2
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "Medium Level Password", med_pswrd.ToString, "UInt16", Dropdown_Blank, , , True)
        ConfigByteNumber += 2
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString + "-" + (ConfigByteNumber + 1).ToString, "High Level Password", high_pswrd.ToString, "UInt16", Dropdown_Blank, , True, True)
        ConfigByteNumber += 2
        ' After three 2-byte passwords the counter is at base+6, and each menu level then takes
        ' one address.
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Clock Menu Security", Dropdown_SecurityOptions(clock_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Schedule Menu Security", Dropdown_SecurityOptions(sched_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Events Menu Security", Dropdown_SecurityOptions(events_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Reminders Menu Security", Dropdown_SecurityOptions(reminders_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Info Menu Security", Dropdown_SecurityOptions(info_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Setup Menu Security", Dropdown_SecurityOptions(setup_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "I/O Menu Security", Dropdown_SecurityOptions(io_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "Comms Menu Security", Dropdown_SecurityOptions(comms_security), "Int8", Dropdown_SecurityOptions, True)
        ConfigByteNumber += 1
        Settings_Digital_DGVRowPopulate(ConfigByteNumber.ToString, "OEM Menu Security", Dropdown_SecurityOptions(oem_security), "Int8", Dropdown_SecurityOptions, True, True)

    End Sub

End Class
