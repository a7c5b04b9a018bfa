' Decodes USB settings packets into rows of DataGridView_Setting and applies theme colours and
' fonts to the form's controls. Each loader clears the grid first, so only one settings block is
' shown at a time. Most loaders then read a start address from bytes 3 and 4, high byte first, and
' setting values from byte 6 onward, and pass each setting to Settings_Digital_DGVRowPopulate with
' an address label, a description, a value and a type tag. Packed flag bytes become 8-character
' binary strings, and the GetBinaryAs* helpers turn single bits into option text. The address
' label moves on by one per byte and by two per 16-bit value, so a row's address tracks the byte
' it came from.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

#Region "Settings Dropdown lists & populate DGV"

    ''' <summary>
    ''' Shows the 16-bit high level password as one masked row covering two addresses.
    ''' </summary>
    Private Sub OEMPasskey_LoadfromData(ByVal USBDataBytes As Byte())

        DataGridView_Setting.Rows.Clear()

        ' The high byte comes first: bytes 0x04 and 0xD2 give 4 * 256 + 210 = 1234.
        Dim _OEMPasskey As UInt16 = USBDataBytes(6) * 256 + USBDataBytes(7)

        ' Same big-endian rule as every loader here: byte 3 = 0x01 and byte 4 = 0x2C give start
        ' address 300.
        Dim _Address As UInt16 = USBDataBytes(3) * 256 + USBDataBytes(4)

        ' PasswordCell:=True swaps in a masked cell and zero-pads the value to four digits. The
        ' string therefore has to parse as UInt16, which holds here because it comes from
        ' _OEMPasskey.
        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "High Level Password", _OEMPasskey.ToString, "UInt16", Dropdown_Blank, CellIsReadOnly:=False, PasswordCell:=True)


    End Sub


    ''' <summary>
    ''' Reads two fixed-width ASCII fields: a 10-byte name at bytes 6-15 and a 20-byte number at
    ''' bytes 16-35.
    ''' </summary>
    Private Sub OEM_LoadfromData(ByVal USBDataBytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _OEMName As String = ""
        Dim _OEMNumber As String = ""

        Dim Data As Byte

        For BytePosition As Integer = 6 To 15

            Data = USBDataBytes(BytePosition)

            ' Only printable bytes from 32 to 127 are kept, so padding bytes such as zero are
            ' dropped rather than shown, and the shown text can be shorter than the field.
            If Data >= 32 And Data <= 127 Then _OEMName += Chr(Data)

        Next

        For BytePosition As Integer = 16 To 35

            Data = USBDataBytes(BytePosition)

            If Data >= 32 And Data <= 127 Then _OEMNumber += Chr(Data)

        Next

        Dim _Address As UInt16 = USBDataBytes(3) * 256 + USBDataBytes(4)

        ' The address range label spans the full 10-byte field (start to start+9), whatever the
        ' trimmed text length.
        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 9).ToString, "OEM Name", _OEMName, "ASCII", Dropdown_Blank)

        ' Moves past the 10 name bytes so the number row starts at the address of byte 16.
        _Address += 10

        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 19).ToString, "OEM Number", _OEMNumber, "ASCII", Dropdown_Blank)

    End Sub

    ''' <summary>
    ''' Byte 6 carries the enable flag in bit 0; bytes 7 and 8 are single-byte delays at the next
    ''' two addresses.
    ''' </summary>
    Private Sub Valves_LoadfromData(ByVal USBDataBytes As Byte())

        DataGridView_Setting.Rows.Clear()


        Dim _Byte As Byte = USBDataBytes(6)
        ' Padding to 8 characters puts the most significant bit first. The helpers find bit n at
        ' character 8 - n, so value 5 gives "00000101", whose bit 0 is the last character.
        Dim _BinaryByteString As String = Convert.ToString(_Byte, 2).PadLeft(8, "0")

        Dim _HoldOff As Byte = USBDataBytes(7)
        Dim _FaultDelay As Byte = USBDataBytes(8)


        Dim _Desc As String

        Dim _Address As UInt16 = USBDataBytes(3) * 256 + USBDataBytes(4)

        _Desc = GetBinaryAsDisabledEnabled(_BinaryByteString, 0)
        ' Bit rows keep the byte's address and add ".bit" to it, so all flags from one byte share
        ' one address.
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".0", "Motorised Ball Valves", _Desc, "bit", Dropdown_DisabledEnabled, CellValueIsCombo:=True)

        _Address += 1
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Hold off (s)", _HoldOff.ToString, "Int8", Dropdown_Blank)

        _Address += 1
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Fault Delay (s)", _FaultDelay.ToString, "Int8", Dropdown_Blank)


    End Sub

    ''' <summary>
    ''' Byte 6 flags which outputs switch on a fault and byte 7 which switch when running. Each byte
    ''' gives seven rows, for bits 0-6; bit 7 gets no row.
    ''' </summary>
    Private Sub Settings_Outputs_LoadfromData(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _ByteOnFault As Byte = USBDatabytes(6)
        Dim _ByteOnRunning As Byte = USBDatabytes(7)

        Dim _BinaryByteOnFault As String = Convert.ToString(_ByteOnFault, 2).PadLeft(8, "0")
        Dim _BinaryByteonRunning As String = Convert.ToString(_ByteOnRunning, 2).PadLeft(8, "0")

        Dim _Desc As String
        Dim _OutputDesc As String

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)


        ' Row labels count from 1 while bit indexes count from 0, so bit 0 is shown as Output 1.
        For _bitincrement As Integer = 0 To 6

            'Row data for On Fault
            _OutputDesc = GetBinaryAsYesNo(_BinaryByteOnFault, _bitincrement)
            _Desc = " Output " & (_bitincrement + 1).ToString & " on Fault"
            Settings_Digital_DGVRowPopulate(_Address.ToString & "." & _bitincrement.ToString, _Desc, _OutputDesc, "bit", Dropdown_NoYes, CellValueIsCombo:=True)

        Next

        ' The running flags are one byte further on, so their rows carry start address + 1.
        _Address += 1

        For _bitincrement As Integer = 0 To 6

            'Row data for On Running
            Dim _RunningOutputDesc As String = GetBinaryAsYesNo(_BinaryByteonRunning, _bitincrement)
            _Desc = " Output " & (_bitincrement + 1).ToString & " on Running"
            Settings_Digital_DGVRowPopulate(_Address.ToString & "." & _bitincrement.ToString, _Desc, _RunningOutputDesc, "bit", Dropdown_NoYes, CellValueIsCombo:=True)

        Next

    End Sub

    ''' <summary>
    ''' Shows six relay-reversed flags from bits 0-5 of byte 6, all labelled with the same start
    ''' address.
    ''' </summary>
    Private Sub Settings_Relay_LoadfromData(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Byte As Byte = USBDatabytes(6)
        Dim _BinaryByteString As String = Convert.ToString(_Byte, 2).PadLeft(8, "0")

        Dim _Desc As String

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)

        For _ReverseBit As Integer = 0 To 5

            _Desc = GetBinaryAsYesNo(_BinaryByteString, _ReverseBit)
            Dim _RelayDesc As String = " Relay " & (_ReverseBit + 1).ToString & " reversed"

            Settings_Digital_DGVRowPopulate(_Address & "." & _ReverseBit.ToString, _RelayDesc, _Desc, "bit", Dropdown_NoYes, CellValueIsCombo:=True)

        Next

    End Sub

    ''' <summary>
    ''' One 16-bit value from bytes 6-7, labelled across two addresses.
    ''' </summary>
    Private Sub KaptureLoggingTime_LoadfromData(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)
        Dim _KaptureTime As UInt16 = USBDatabytes(6) * 256 + USBDatabytes(7)

        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "Kapture Time (seconds)", _KaptureTime.ToString, "UInt16", Dropdown_Blank)

    End Sub

    ''' <summary>
    ''' Reads the dosing block. Byte 6 holds flags in bits 0-2, followed by a drive address, two
    ''' 16-bit values (flow and ratio) and four single bytes. The address moves on by the width of
    ''' each field, so the address of each row equals start + (byte index - 6).
    ''' </summary>
    Private Sub Dosing_LoadfromData(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)

        Dim _Byte As Byte = USBDatabytes(6)
        Dim _BinaryByteString As String = Convert.ToString(_Byte, 2).PadLeft(8, "0")

        Dim _Desc As String

        _Desc = GetBinaryAsYesNo(_BinaryByteString, 0)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".0", "Drive Enabled", _Desc, "bit", Dropdown_NoYes, CellValueIsCombo:=True)

        _Desc = GetBinaryAsYesNo(_BinaryByteString, 1)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".1", "Local Control", _Desc, "bit", Dropdown_NoYes, CellValueIsCombo:=True)

        _Desc = GetBinaryAsYesNo(_BinaryByteString, 2)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".2", "Reverse Direction", _Desc, "bit", Dropdown_NoYes, CellValueIsCombo:=True)

        _Address += 1
        Dim _DriveAddress As Byte = USBDatabytes(7)

        Settings_Digital_DGVRowPopulate(_Address.ToString, "Drive Address", _DriveAddress.ToString, "Int8", Dropdown_Blank)

        _Address += 1

        ' Bytes 8-9 form the flow value, high byte first; the address then jumps by 2 to reach
        ' byte 10.
        Dim _MaxFlow As Integer = USBDatabytes(8) * 256 + USBDatabytes(9)
        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "Pump L/PM", _MaxFlow.ToString, "UInt16", Dropdown_Blank)

        _Address += 2

        Dim _Ratio As Integer = USBDatabytes(10) * 256 + USBDatabytes(11)
        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "Ratio (1:[value])", _Ratio.ToString, "UInt16", Dropdown_Blank)

        _Address += 2

        Dim _RatioSource As Byte = USBDatabytes(12)

        ' Values above 6 are held at 6 before being used as an index.
        ' Dropdown_AnalogueInputSelection therefore needs at least 7 entries (0-6), and any
        ' unknown source shows as the last one.
        If _RatioSource > 6 Then _RatioSource = 6

        ' The cell value is the option text picked by index, not the raw number, so it matches one
        ' of the combo's items.
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Ratio Source", Dropdown_AnalogueInputSelection(_RatioSource), "Int8", Dropdown_AnalogueInputSelection, CellValueIsCombo:=True)

        _Address += 1

        Dim _FixedSpeed As Byte = USBDatabytes(13)

        ' A percentage above 100 is shown as 100; the raw byte itself is left unchanged.
        If _FixedSpeed > 100 Then _FixedSpeed = 100

        Settings_Digital_DGVRowPopulate(_Address.ToString, "Fixed Speed (%)", _FixedSpeed.ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Dim _DriveTimeout As Byte = USBDatabytes(14)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Drive Timeout (s)", _DriveTimeout.ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Dim _DriveMinSpeed As Byte = USBDatabytes(15)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Drive Min Value (%)", _DriveMinSpeed.ToString, "Int8", Dropdown_Blank)

    End Sub

    ''' <summary>
    ''' Decodes three flags from byte 6: bit 0 date format, bit 1 temperature format and bit 4 local
    ''' control. Bits 2 and 3 get no row.
    ''' </summary>
    Private Sub Settings_Systemsetup(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Byte As Byte = USBDatabytes(6)
        Dim _BinaryByteString As String = Convert.ToString(_Byte, 2).PadLeft(8, "0")

        Dim _Desc As String

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)

        _Desc = GetBinaryAsDateFormat(_BinaryByteString, 0)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".0", "Date Format", _Desc, "bit", Dropdown_DateFormat, CellValueIsCombo:=True)

        _Desc = GetBinaryATempFormat(_BinaryByteString, 1)
        ' The temperature row is read-only, so it can be shown but not edited in the grid.
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".1", "Temperatue Format", _Desc, "bit", Dropdown_TempFormat, CellValueIsCombo:=True, CellIsReadOnly:=True)

        _Desc = GetBinaryAsDisabledEnabled(_BinaryByteString, 4)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".4", "Local Control", _Desc, "bit", Dropdown_DisabledEnabled, CellValueIsCombo:=True)

    End Sub

    ''' <summary>
    ''' Bit 0 of byte 6 enables the max run timer, and bytes 7-8 hold its limit in minutes. The
    ''' limit's label starts one address past the flag byte.
    ''' </summary>
    Private Sub Settings_SystemDutyTimers(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Byte As Byte = USBDatabytes(6)
        Dim _BinaryByteString As String = Convert.ToString(_Byte, 2).PadLeft(8, "0")

        Dim _Desc As String

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)

        _Desc = GetBinaryAsDisabledEnabled(_BinaryByteString, 0)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".0", "Max Run Timer Enabled", _Desc, "bit", Dropdown_DisabledEnabled, CellValueIsCombo:=True)

        _Address += 1
        Dim _Data As Integer = USBDatabytes(7) * 256 + USBDatabytes(8)
        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "Max Run Time (mins)", _Data.ToString, "UInt16", Dropdown_Blank)

    End Sub

    ''' <summary>
    ''' All four rows are read-only counters. Hours are 16-bit values at bytes 6-7 and 9-10; minutes
    ''' are single bytes at 8 and 11.
    ''' </summary>
    Private Sub Settings_SystemInfo(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)
        Dim _Data As Integer = USBDatabytes(6) * 256 + USBDatabytes(7)

        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "Up Time Hours", _Data.ToString, "UInt16", Dropdown_Blank, CellIsReadOnly:=True)

        ' Skips two addresses for the 16-bit hours so the minutes row lines up with byte 8.
        _Address += 2

        Settings_Digital_DGVRowPopulate(_Address.ToString, "Up Time Minutes", USBDatabytes(8).ToString, "Int8", Dropdown_Blank, CellIsReadOnly:=True)

        _Address += 1
        _Data = USBDatabytes(9) * 256 + USBDatabytes(10)
        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "Run Time Hours", _Data.ToString, "UInt16", Dropdown_Blank, CellIsReadOnly:=True)

        _Address += 2

        Settings_Digital_DGVRowPopulate(_Address.ToString, "Run Time Minutes", USBDatabytes(11).ToString, "Int8", Dropdown_Blank, CellIsReadOnly:=True)

    End Sub

    ''' <summary>
    ''' Reads two flags from byte 6, bits 0 and 1. Then come four single bytes (7-10), a 16-bit run
    ''' time (11-12) and three single-byte targets (13-15), each at its byte's address.
    ''' </summary>
    Private Sub Settings_ParticleCounter_LoadfromData(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)

        Dim _Byte As Byte = USBDatabytes(6)
        Dim _BinaryByteString As String = Convert.ToString(_Byte, 2).PadLeft(8, "0")

        Dim _Desc As String

        _Desc = GetBinaryAsDisabledEnabled(_BinaryByteString, 0)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".0", "Particle Counter", _Desc, "bit", Dropdown_DisabledEnabled, CellValueIsCombo:=True)

        _Desc = GetBinaryAsDisabledEnabled(_BinaryByteString, 1)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".1", "Run 'til Clean", _Desc, "bit", Dropdown_DisabledEnabled, CellValueIsCombo:=True)

        _Address += 1
        Dim _Data As Byte = USBDatabytes(7)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Node Address", _Data.ToString, "Int8", Dropdown_Blank)

        _Address += 1
        _Data = USBDatabytes(8)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Test Duration (s)", _Data.ToString, "Int8", Dropdown_Blank)

        _Address += 1
        _Data = USBDatabytes(9)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Start Delay Time (m)", _Data.ToString, "Int8", Dropdown_Blank)

        _Address += 1
        _Data = USBDatabytes(10)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Test Interval Time (m)", _Data.ToString, "Int8", Dropdown_Blank)

        _Address += 1
        ' Bytes 11-12 form the run time, high byte first. The next address moves on by 2, which
        ' puts the 4u+ target at byte 13.
        Dim _Runtime As UInt16 = USBDatabytes(11) * 256 + USBDatabytes(12)
        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "Minimum Run Time (m)", _Runtime.ToString, "UInt16", Dropdown_Blank)

        _Address += 2
        _Data = USBDatabytes(13)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "4u+ Target Value", _Data.ToString, "Int8", Dropdown_Blank)

        _Address += 1
        _Data = USBDatabytes(14)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "6u+ Target Value", _Data.ToString, "Int8", Dropdown_Blank)

        _Address += 1
        _Data = USBDatabytes(15)
        Settings_Digital_DGVRowPopulate(_Address.ToString, "14u+ Target Value", _Data.ToString, "Int8", Dropdown_Blank)

    End Sub


    ''' <summary>
    ''' Decodes the manifold block into rows laid out as start+offset = byte index - 6. Offset 0
    ''' holds the enable bit, 1 the mode, 2 the count, 3-10 the inlet/outlet pairs for tanks 1-4,
    ''' 11-14 the open signals, 15 and 16 the delays and 17 the manual tank.
    ''' </summary>
    Private Sub Manifold_LoadfromData(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Byte As Byte = USBDatabytes(6)
        Dim _BinaryByteString As String = Convert.ToString(_Byte, 2).PadLeft(8, "0")

        Dim _Mode As Byte = USBDatabytes(7)
        ' An out-of-range mode or tank count falls back to entry 0, not to the highest entry. This
        ' keeps the index inside Dropdown_ManifoldMode (entries 0-2) and Dropdown_ManifoldTankQty
        ' (entries 0-5).
        If _Mode > 2 Then _Mode = 0
        Dim _QtyOfTanks As Byte = USBDatabytes(8)
        If _QtyOfTanks > 5 Then _QtyOfTanks = 0
        Dim _ManualTank As Byte = USBDatabytes(23)
        If _ManualTank > 5 Then _ManualTank = 0

        Dim _Inlet(4) As Object
        Dim _Outlet(4) As Object
        Dim _Levelinput(4) As Object

        ' Inlet and outlet bytes alternate, inlet at 9, 11, 13, 15 and outlet at 10, 12, 14, 16.
        ' The open-signal bytes follow at 17-20. Inlets and outlets are held at 6 and signals at
        ' 11, matching the largest index read from the output and input lists.
        For _TankIncrement As Integer = 0 To 3

            _Inlet(_TankIncrement) = USBDatabytes(9 + (_TankIncrement * 2))
            If _Inlet(_TankIncrement) > 6 Then _Inlet(_TankIncrement) = 6
            _Outlet(_TankIncrement) = USBDatabytes(10 + (_TankIncrement * 2))
            If _Outlet(_TankIncrement) > 6 Then _Outlet(_TankIncrement) = 6
            _Levelinput(_TankIncrement) = USBDatabytes(17 + _TankIncrement)
            If _Levelinput(_TankIncrement) > 11 Then _Levelinput(_TankIncrement) = 11

        Next


        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)

        Dim _Desc As String = GetBinaryAsDisabledEnabled(_BinaryByteString, 0)
        Settings_Digital_DGVRowPopulate(_Address.ToString & ".0", "Enabled", _Desc, "bit", Dropdown_DisabledEnabled, CellValueIsCombo:=True)

        _Address += 1
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Mode", Dropdown_ManifoldMode(_Mode), "Int8", Dropdown_ManifoldMode, CellValueIsCombo:=True)

        _Address += 1
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Count", Dropdown_ManifoldTankQty(_QtyOfTanks), "Int8", Dropdown_ManifoldTankQty, CellValueIsCombo:=True)

        ' Each pass moves the address on by one before each row, so tank 1's inlet lands at
        ' start+3 (byte 9) and tank 4's outlet at start+10 (byte 16).
        For _TankIncrement As Integer = 0 To 3

            _Address += 1

            Settings_Digital_DGVRowPopulate(_Address.ToString, "Tank " & (_TankIncrement + 1).ToString & " Inlet Valve Output", Dropdown_OutputSelection(_Inlet(_TankIncrement)), "Int8", Dropdown_OutputSelection, CellValueIsCombo:=True)

            _Address += 1

            Settings_Digital_DGVRowPopulate(_Address.ToString, "Tank " & (_TankIncrement + 1).ToString & " Outlet Valve Output", Dropdown_OutputSelection(_Outlet(_TankIncrement)), "Int8", Dropdown_OutputSelection, CellValueIsCombo:=True)

        Next

        ' Open-signal rows continue from start+11 to start+14, matching bytes 17-20.
        For _TankIncrement As Integer = 0 To 3

            _Address += 1

            Settings_Digital_DGVRowPopulate(_Address.ToString, "Tank " & (_TankIncrement + 1).ToString & " Open Signal", Dropdown_InputSelection(_Levelinput(_TankIncrement)), "Int8", Dropdown_InputSelection, CellValueIsCombo:=True)

        Next

        _Address += 1

        ' The hold-off and fault delay bytes (21 and 22) are shown raw, without clamping.
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Hold off (s)", USBDatabytes(21).ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Settings_Digital_DGVRowPopulate(_Address.ToString, "Fault Delay (s)", USBDatabytes(22).ToString, "Int8", Dropdown_Blank)

        _Address += 1

        ' The manual tank (byte 23, reset to 0 if above 5) reuses the tank-count list for its
        ' text, so its options are the same as Count's.
        Settings_Digital_DGVRowPopulate(_Address.ToString, "Manual Mode", Dropdown_ManifoldTankQty(_ManualTank), "Int8", Dropdown_ManifoldTankQty, CellValueIsCombo:=True)

    End Sub

    ''' <summary>
    ''' Shows the device clock. The year is a 16-bit offset from 2000, followed by single bytes for
    ''' month, day, hour, minute, second and day of week.
    ''' </summary>
    Private Sub IXSAVIOTime_LoadfromData(ByVal USBDatabytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _Address As UInt16 = USBDatabytes(3) * 256 + USBDatabytes(4)
        ' Bytes 6-7 give an offset that is added to 2000, so a stored offset N is shown as 2000 +
        ' N.
        Dim _Data As Integer = 2000 + USBDatabytes(6) * 256 + USBDatabytes(7)

        Settings_Digital_DGVRowPopulate(_Address.ToString & "-" & (_Address + 1).ToString, "System Year", _Data.ToString, "UInt16", Dropdown_Blank)

        ' The year takes two addresses, so the month row starts at start+2 (byte 8).
        _Address += 2

        Settings_Digital_DGVRowPopulate(_Address.ToString, "System Month", USBDatabytes(8).ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Settings_Digital_DGVRowPopulate(_Address.ToString, "System Date", USBDatabytes(9).ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Settings_Digital_DGVRowPopulate(_Address.ToString, "System Hour", USBDatabytes(10).ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Settings_Digital_DGVRowPopulate(_Address.ToString, "System Minutes", USBDatabytes(11).ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Settings_Digital_DGVRowPopulate(_Address.ToString, "System Seconds", USBDatabytes(12).ToString, "Int8", Dropdown_Blank)

        _Address += 1

        Dim _DayOfWeek As String
        ' An index outside Dropdown_DayofWeek throws. The catch shows "Monday" instead, so a bad
        ' byte 13 still yields a valid combo value.
        Try
            _DayOfWeek = Dropdown_DayofWeek(USBDatabytes(13))
        Catch ex As Exception
            _DayOfWeek = "Monday"

        End Try

        Settings_Digital_DGVRowPopulate(_Address.ToString, "System Day Of Week", _DayOfWeek, "Int8", Dropdown_DayofWeek, CellValueIsCombo:=True)

    End Sub


    ''' <summary>
    ''' Reads two printable-ASCII fields of 10 bytes each, at bytes 16-25 and 36-45. Both rows use
    ''' fixed address labels instead of reading bytes 3-4, and both are read-only.
    ''' </summary>
    Private Sub IXSAVIO_FirmwareVersion(ByVal USBDataBytes As Byte())

        DataGridView_Setting.Rows.Clear()

        Dim _MainFirmware As String = ""
        Dim _MainFirmwareDate As String = ""


        Dim Data As Byte

        For BytePosition As Integer = 16 To 25

            Data = USBDataBytes(BytePosition)

            ' Same printable filter as the OEM fields: bytes outside 32-127 are skipped, not
            ' replaced.
            If Data >= 32 And Data <= 127 Then _MainFirmware += Chr(Data)

        Next

        For BytePosition As Integer = 36 To 45

            Data = USBDataBytes(BytePosition)

            If Data >= 32 And Data <= 127 Then _MainFirmwareDate += Chr(Data)

        Next

        Settings_Digital_DGVRowPopulate("0-19", "Version", _MainFirmware, "ASCII", Dropdown_Blank, CellIsReadOnly:=True)
        Settings_Digital_DGVRowPopulate("20-39", "Date", _MainFirmwareDate, "ASCII", Dropdown_Blank, CellIsReadOnly:=True)


    End Sub

    ''' <summary>
    ''' Returns "No" when the bit is clear and "Yes" when it is set. Bit 0 is the least significant
    ''' bit, read from character 8 - 0 = 8 of the padded string. The position must be 0-7: 8 makes
    ''' Mid's start 0 and negative values read past the end, and both make the call throw.
    ''' </summary>
    Private Function GetBinaryAsYesNo(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        ' CDbl turns the single character "0" or "1" into a number. With byte 6 = 2 ("00000010"),
        ' position 1 reads character 7 = "1" and returns "Yes".
        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "No"
        Else
            _Status = "Yes"
        End If

        Return _Status

    End Function


    ''' <summary>
    ''' Same bit lookup as GetBinaryAsYesNo: a clear bit gives "Master", a set bit "Slave".
    ''' </summary>
    Private Function GetBinaryAsMasterSlave(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "Master"
        Else
            _Status = "Slave"
        End If

        Return _Status

    End Function

    ''' <summary>
    ''' Same bit lookup: a clear bit gives "Seconds", a set bit "Minutes".
    ''' </summary>
    Private Function GetBinaryAsSecondsMinutes(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "Seconds"
        Else
            _Status = "Minutes"
        End If

        Return _Status

    End Function

    ''' <summary>
    ''' Same bit lookup: a clear bit gives "Low", a set bit "High".
    ''' </summary>
    Private Function GetBinaryAsLowHigh(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "Low"
        Else
            _Status = "High"
        End If

        Return _Status

    End Function

    ''' <summary>
    ''' Same bit lookup, but the clear bit maps to "Falling", so the set state is listed second.
    ''' </summary>
    Private Function GetBinaryAsRisingFalling(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "Falling"
        Else
            _Status = "Rising"
        End If

        Return _Status

    End Function

    ''' <summary>
    ''' A clear bit gives "UK Date" and a set bit "US Date". The text has to match an entry in
    ''' Dropdown_DateFormat, because it becomes the combo's value.
    ''' </summary>
    Private Function GetBinaryAsDateFormat(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "UK Date"
        Else
            _Status = "US Date"
        End If

        Return _Status

    End Function

    ''' <summary>
    ''' A clear bit gives "Celsius" and a set bit "Fahrenheit". As with the date format, the text is
    ''' used as a combo value.
    ''' </summary>
    Private Function GetBinaryATempFormat(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "Celsius"
        Else
            _Status = "Fahrenheit"
        End If

        Return _Status

    End Function

    ''' <summary>
    ''' A clear bit gives "Disabled" and a set bit "Enabled". The words match the
    ''' Dropdown_DisabledEnabled options that the loaders pair with this helper.
    ''' </summary>
    Private Function GetBinaryAsDisabledEnabled(ByVal binarystring As String, ByVal binaryposition As Short) As String
        Dim _Status As String

        If CDbl(Mid(binarystring, 8 - binaryposition, 1)) = 0 Then
            _Status = "Disabled"
        Else
            _Status = "Enabled"
        End If

        Return _Status

    End Function

    ''' <summary>
    ''' Maps codes 0-4 to input signal names; every other code, including negatives, gives "Not
    ''' Set".
    ''' </summary>
    Private Function GetInputType(ByVal value As Integer) As String

        Select Case value

            Case 0 : Return "0-10V"
            Case 1 : Return "0-5V"
            Case 2 : Return "4-20mA"
            Case 3 : Return "Close to +V"
            Case 4 : Return "0-24V"
            Case Else : Return "Not Set"
        End Select

    End Function

    ''' <summary>
    ''' Appends one row and writes the address label to column 0, the description to column 1 and
    ''' the type tag to column 3. Column 2 becomes a plain, masked or combo cell, depending on the
    ''' flags.
    ''' </summary>
    Private Sub Settings_Digital_DGVRowPopulate(ByVal Cell1Value As String, ByVal Cell2Value As String, ByVal Cell3Value As String, ByVal Cell4Value As String,
                                                ByVal ListOfOptions As String(), Optional CellValueIsCombo As Boolean = False, Optional CellIsReadOnly As Boolean = False, Optional PasswordCell As Boolean = False)


        DataGridView_Setting.Rows.Add()

        ' The new row is taken to be the last one in Rows, so all writes below go to the row just
        ' added.
        Dim _TotalrowCount As Integer = DataGridView_Setting.Rows.Count

        If _TotalrowCount > 0 Then
            DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(0).Value = Cell1Value
            DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(1).Value = Cell2Value
            DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(3).Value = Cell4Value


            ' Plain text is used only when neither flag is set. If both flags are set, the
            ' password branch wins, because it is tested before the combo branch.
            If CellValueIsCombo = False And PasswordCell = False Then

                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).Value = Cell3Value
                ' A Tag of "Value" marks free-entry cells; combo cells carry their option list in
                ' Tag instead.
                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).Tag = "Value"

            ElseIf PasswordCell = True Then
                Dim passwordCell1 As New DataGridViewPasswordTextBoxCell With {
                    .PasswordChar = "*"
                }
                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2) = passwordCell1
                ' The text must parse as UInt16 or this conversion throws. ToString("0000") pads
                ' short values, so 42 is shown as 0042, while values over 9999 keep all their
                ' digits.
                Dim _Passkey As UInt16 = Convert.ToUInt16(Cell3Value)
                Dim _Data As String = _Passkey.ToString("0000")
                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).Value = _Data
                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).Tag = "Value"

            Else

                ' The cell is created fresh for each row, so every combo holds only the options
                ' passed for that setting.
                Dim ComboCell As New DataGridViewComboBoxCell 'Create an instance


                For _Item As Integer = 0 To ListOfOptions.Count - 1
                    ComboCell.Items.Add(ListOfOptions(_Item))
                Next

                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2) = ComboCell
                ' The value is set after the combo replaces the cell, so it applies to the combo
                ' and not to the text cell it replaced.
                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).Value = Cell3Value
                DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).Tag = ""

                ' Builds a comma-joined list with a trailing comma: {"No","Yes"} gives the Tag
                ' "No,Yes,".
                For _Item As Integer = 0 To ListOfOptions.Count - 1
                    DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).Tag += ListOfOptions(_Item) & ","
                Next

            End If

        End If

        ' Applied last, so it covers whichever cell type ended up in column 2.
        If CellIsReadOnly = True Then DataGridView_Setting.Rows.Item(_TotalrowCount - 1).Cells(2).ReadOnly = True

    End Sub

    ''' <summary>
    ''' Applies theme colours, fonts and borderless styling to a grid. Selection colours are set
    ''' equal to the normal colours, so selected cells look unselected.
    ''' </summary>
    Private Sub FormatDatagrid(ByVal DataGridToFormat As DataGridView)


        DataGridToFormat.Margin = New Padding(0, 0, 0, 0)

        DataGridToFormat.Padding = New Padding(10, 0, 0, 0)
        DataGridToFormat.BackgroundColor = ThemeColour_MainPanelBackground
        DataGridToFormat.BorderStyle = BorderStyle.None
        ' Header visual styles must be off, or the header colours and font set below are ignored
        ' in favour of the system theme.
        DataGridToFormat.EnableHeadersVisualStyles = False
        DataGridToFormat.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None

        DataGridToFormat.ColumnHeadersDefaultCellStyle.BackColor = NonHighlightedBackColour
        DataGridToFormat.ColumnHeadersDefaultCellStyle.ForeColor = NonHighlightedForeColour

        DataGridToFormat.ColumnHeadersHeight = 30
        ' Locks the header row at 30 pixels so users cannot drag it to another height.
        DataGridToFormat.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

        DataGridToFormat.ColumnHeadersDefaultCellStyle.Font = DataGridHeaderFont

        DataGridToFormat.DefaultCellStyle.BackColor = NonHighlightedBackColour
        DataGridToFormat.DefaultCellStyle.ForeColor = NonHighlightedForeColour

        'No highlight options

        DataGridToFormat.DefaultCellStyle.SelectionBackColor = NonHighlightedBackColour
        DataGridToFormat.DefaultCellStyle.SelectionForeColor = NonHighlightedForeColour

        DataGridToFormat.DefaultCellStyle.Font = DataGridCellFont

        'Remove Borders
        DataGridToFormat.CellBorderStyle = DataGridViewCellBorderStyle.None

        ' Fill mode stretches the columns to use the full grid width, so no empty area is left at
        ' the right.
        DataGridToFormat.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

    End Sub

    ''' <summary>
    ''' Gives a text box the main panel background, the theme foreground colour and the menu font.
    ''' </summary>
    Public Sub FormatTexbox(ByVal Textboxtoformat As TextBox)

        Textboxtoformat.BackColor = MainPanelBackColor
        Textboxtoformat.ForeColor = ThemeColour_MainForecolour


        Textboxtoformat.Font = MenuMainFont

    End Sub

    Public Sub FormatLabel(ByVal labeltoformat As Label)

        labeltoformat.BackColor = MainPanelBackColor

        labeltoformat.ForeColor = ThemeColour_MainForecolour

        labeltoformat.Font = MenuMainFont

    End Sub

    ''' <summary>
    ''' Same colours and font as the text box, plus a flat style so the combo blends into the panel.
    ''' </summary>
    Public Sub FormatCombobox(ByVal Comboboxtoformat As ComboBox)

        Comboboxtoformat.BackColor = MainPanelBackColor

        Comboboxtoformat.ForeColor = ThemeColour_MainForecolour

        Comboboxtoformat.Font = MenuMainFont

        Comboboxtoformat.FlatStyle = FlatStyle.Flat


    End Sub

    ''' <summary>
    ''' Uses the larger menu font and no border, unlike the other control formatters.
    ''' </summary>
    Public Sub FormatNumericUpDown(ByVal NumericUpDowntoformat As NumericUpDown)

        NumericUpDowntoformat.BackColor = MainPanelBackColor

        NumericUpDowntoformat.ForeColor = ThemeColour_MainForecolour

        NumericUpDowntoformat.Font = LargeMenuMainFont


        NumericUpDowntoformat.BorderStyle = BorderStyle.None


    End Sub


#End Region


End Class
