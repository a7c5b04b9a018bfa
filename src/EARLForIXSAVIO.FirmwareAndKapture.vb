' Drives the firmware-update and Kapture screens of the form. For firmware, AnalyseHexFile checks
' the selected hex file and lists each check in a grid through AddToHexFileDatagrid, and
' Button_Start opens the serial port and sets the shared flags and counters. Sendfirmwareline then
' turns the Intel HEX records in FirmwareLines into framed byte packets and writes them to
' My_Port1, with UpdateProgressofFiremware keeping the progress bar and label in step. The EEPROM
' and Kapture handlers split a typed address into four big-endian bytes and pass them to the
' IXSAVIO_SendUSB helpers with a command number. The KaptureScreenConfigure methods switch the
' Kapture page between its download, connecting and operator layouts, and a timer with a
' background worker steps EEPROM_AddressStart through addresses while EEPROM_WaitingReply is set.
Imports System.ComponentModel
Imports System.IO


Partial Public Class EARLForIXSAVIO
    Inherits Form


#Region "FIRMWARE UPDATE"

    ''' <summary>
    ''' Returns True only when all five checks pass: every line starts with ":" or ";", an
    ''' end-of-file record exists, the exact processor comment is present, there is at least one ":"
    ''' record line, and there are exactly two ";" lines. Each result is also added as one grid row,
    ''' in a fixed order.
    ''' </summary>
    Private Function AnalyseHexFile() As Boolean

        'READ ALL LINES


        Dim sLinesFromHex() = File.ReadAllLines(LoadHexFile.FileName)

        'CLEAR FILE DETAIL PANEL
        DataGridView_FirmwareFile.Rows.Clear()


        'Local Vars
        Dim FileValidFormat As Boolean = True
        ' CorrectProcessor needs an exact match of a whole line, while sProcessorName takes any
        ' ";PIC" line, so the grid can show a name that still fails.
        Dim CorrectProcessor As Boolean = False
        Dim sProcessorName As String = "None Found"
        Dim bEndofFile As Boolean = False
        Dim LineCount As UInt32 = 0
        Dim CommentCount As UInt32 = 0
        Dim PassLineCount As Boolean = False
        Dim PassCommentCount As Boolean = False

        'ANALYSE EACH LINE
        For x As Integer = 0 To sLinesFromHex.Length - 1

            'CHECK FIRST CHARACTER OF EACH LINE FOR CORRECT FORMATTING
            If (Mid(sLinesFromHex(x), 1, 1) <> ":" And Mid(sLinesFromHex(x), 1, 1) <> ";") Then FileValidFormat = False

            'CHECK FOR END OF FILE
            If sLinesFromHex(x) = ":00000001FF" Then
                ' EndofFileLocation is a shared field, not a local. It ends up holding the index
                ' of the last matching end-of-file line.
                bEndofFile = True
                EndofFileLocation = x
            End If

            'CHECK FOR CORRECT PROCESSOR NAME
            If (sLinesFromHex(x) = ";PIC24HJ128GP510A") Then CorrectProcessor = True

            'GET PROCESSOR NAME
            If Mid(sLinesFromHex(x), 1, 4) = ";PIC" Then
                ' Drops the leading ";" and keeps the rest of the line. If several lines start
                ' with ";PIC", the last one wins.
                sProcessorName = Mid(sLinesFromHex(x), 2, sLinesFromHex(x).Length - 1)
            End If

            'COUNT NUMBER OF LINES
            If Mid(sLinesFromHex(x), 1, 1) = ":" Then LineCount = LineCount + 1

            'COUNT NUMBER OF COMMENTS
            If Mid(sLinesFromHex(x), 1, 1) = ";" Then CommentCount = CommentCount + 1

        Next

        'CHECK FOR SUFFICIENT LINE COUNT
        If LineCount > 0 Then PassLineCount = True

        'CHECK FOR TWO COMMENT LINES
        If CommentCount = 2 Then PassCommentCount = True


        'ADD VALIDATION RESULT TO DISPLAY PANEL
        AddToHexFileDatagrid("Valid File", FileValidFormat.ToString, FileValidFormat)

        'ADD VALIDATION RESULT TO DISPLAY PANEL
        AddToHexFileDatagrid("End Of File", bEndofFile.ToString, bEndofFile)

        'ADD VALIDATION RESULT TO DISPLAY PANEL
        AddToHexFileDatagrid("Processor", sProcessorName, CorrectProcessor)

        'ADD PROCESSING RESULT TO DISPLAY PANEL
        AddToHexFileDatagrid("Line Count", LineCount.ToString, PassLineCount)

        'ADD PROCESSING RESULT TO DISPLAY PANEL
        AddToHexFileDatagrid("Comment Count", CommentCount.ToString, PassCommentCount)

        'CHECK ALL CHECKS PASSED
        If FileValidFormat And bEndofFile And CorrectProcessor And PassLineCount And PassCommentCount Then
            ' An empty line gives "" from Mid, so it fails the first-character test and the whole
            ' file is marked invalid.
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Appends one result row. Column 0 gets a 1-based row number, column 1 the check name, column
    ''' 2 the value found, and column 3 a tick or cross image. Failed checks also get red and white
    ''' colouring in column 2.
    ''' </summary>
    Private Sub AddToHexFileDatagrid(ByVal Description As String, ByVal ResultFromFile As String, ByVal PassFail As Boolean)

        DataGridView_FirmwareFile.Rows.Add()

        ' Count - 1 indexes the row just added, which relies on this grid showing no trailing
        ' new-row line.
        Dim LatestIndex As Integer = DataGridView_FirmwareFile.Rows.Count

        DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(0).Value() = LatestIndex.ToString
        DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(1).Value() = Description
        DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(2).Value() = ResultFromFile

        DataGridView_FirmwareFile.Rows(LatestIndex - 1).ReadOnly = True

        If PassFail = False Then
            DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(2).Style.BackColor = Color.Red
            DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(2).Style.ForeColor = Color.White
            DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(3).Value() = My.Resources.Red_Cross_In_Circle___15x15
        Else
            DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(2).Style.BackColor = ThemeColour_MainPanelBackground
            DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(2).Style.ForeColor = ThemeColour_MainForecolour
            DataGridView_FirmwareFile.Rows(LatestIndex - 1).Cells(3).Value() = My.Resources.Green_Tick_In_Circle___15x15
        End If

        ' The narrow number and icon columns are set again on every call, so they keep their width
        ' after rows are cleared.
        DataGridView_FirmwareFile.Columns(0).Width = 25
        DataGridView_FirmwareFile.Columns(3).Width = 25

    End Sub

    ''' <summary>
    ''' Does nothing while EKORTU_Ready is already True, so a second click cannot restart a running
    ''' update. The sidebar and firmware buttons are hidden before the port is opened.
    ''' </summary>
    Private Sub Button_Start_Click(sender As Object, e As EventArgs) Handles Button_Start.Click

        'CHECK NO ACTIVATE SESSION IS IN PROGRESS
        If EKORTU_Ready = False Then

            Label12.Text = "File selected"

            Panel1_SideBarApp.Visible = False
            PanelSubMenuApp.Visible = False
            PanelSubMenuBorder.Visible = False

            Button_SelectFirmware.Visible = False
            Button_FirmwareHelp.Visible = False

            'TRY AND OPEN PORT
            If My_Port1.IsOpen = False Then

                Try

                    My_Port1.PortName = My.Settings.Port
                    My_Port1.Open()

                Catch ex As Exception

                    ' When the port fails to open, the handler returns before the flags are set,
                    ' so no update starts and the panels stay hidden.
                    Exit Sub

                End Try

            End If

            'SET FIRMWARE UPDATE STATUS
            EKOPCB_Ready = False
            ' EKORTU_Ready set to True marks an update as running. Setting the line counters and
            ' HighByteFirmware back to zero means each run starts at the first record with no
            ' upper address carried over from an earlier file.
            EKORTU_Ready = True

            'SET LOCAL FIRMWARE LINE FLAGS
            FirmwareLineLoading = 0
            LastLineStartedAt = 0
            HighByteFirmware = 0

        End If

    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        ResetFirmwareScreen()
    End Sub

    ''' <summary>
    ''' Sends a single HEX record as address (4 bytes, big-endian), length, data and 0x0D, with no
    ''' leading length field, unlike Sendfirmwareline. Record type 1 ends the session and type 4
    ''' hands the next line to Sendfirmwareline.
    ''' </summary>
    Private Sub Sendfirmwareline_v1(ByRef LineNumber As UInt16)
        'SEND FIRMWARE UPDATE ONE LINE AT ONCE VERSION
        'DOES NOT SUPPORT UPDATE OF 24BITS HIGH ADDRESS (FIRMWARE IS <64kbytes, only lower 16bits used)

        'MAKE SURE LINE NUMBER IS IN RANGE
        If LineNumber > (FirmwareLinesCount - 1) Then Exit Sub

        'UPDATE PROGRESS BAR
        ProgressBar1.Value = LineNumber


        Dim ProgressPercentage As Double = Int(((LineNumber + 1) / FirmwareLinesCount) * 100)
        Label5.Text = "Progress: Download " & (LineNumber + 1).ToString & " of " & FirmwareLinesCount.ToString & " (" & ProgressPercentage.ToString & "%)"


        'DEFINE DATA ARRAY
        Dim ByteArray(255) As Byte

        'HOLD DATA LENGTH IN BYTES FOR WRITE ROUTINE
        Dim DataLength_BytesInBuffer As Integer


        'HOLD LINE INFO 
        Dim DataLength_InHex = Convert.ToInt32(Mid(FirmwareLines(LineNumber), 2, 2), 16)
        ' Intel HEX layout read with 1-based Mid: characters 2-3 hold the byte count, 4-7 the
        ' 16-bit address, 8-9 the record type, and data starts at character 10.
        Dim DataAddress_InHex = Convert.ToInt32(Mid(FirmwareLines(LineNumber), 4, 4), 16)
        ' Adds the upper word from the last type-4 record and halves the byte address. For
        ' example, upper word 0 and address 0400 give 1024 / 2 = 512.
        Dim DataWriteAddress As UInt32 = (((HighByteFirmware * 65536) + DataAddress_InHex) / 2)
        Dim RecordType = Convert.ToUInt32(Mid(FirmwareLines(LineNumber), 8, 2), 16)


        'HOLD DATA IN BYTES BEFORE CONVERSION
        Dim Bytewise_HexData(DataLength_InHex) As String
        ' The arrays are declared with upper bound DataLength_InHex, so there is one more element
        ' than there are data bytes.
        Dim Bytewise_HexData_Int(DataLength_InHex) As UInt32

        'CHECK RECORDE TYPE TO APPLY CORRECT PROCESSING
        Dim bValidLine = True

        Select Case RecordType
            ' Type 0 is a data record. Each pair of hex characters becomes one value, so "1A"
            ' becomes 26.
            Case 0
                'Prepare data to send
                For x As Integer = 0 To DataLength_InHex - 1
                    Bytewise_HexData(x) = Mid(FirmwareLines(LineNumber), 10 + (x * 2), 2)
                    Bytewise_HexData_Int(x) = Convert.ToUInt32(Bytewise_HexData(x), 16)
                Next
            ' Type 1 is the end-of-file record. The flags and screen are reset here, but
            ' bValidLine stays True, so a zero-length packet at address 0 is still sent
            ' afterwards.
            Case 1
                DataWriteAddress = 0
                'CONFIRM FIRMWARE WRITE SUCCESS
                'reset flags to allow more updates
                EKOPCB_Ready = False
                EKORTU_Ready = False

                'Set Progress bar to 100%
                ProgressBar1.Value = ProgressBar1.Maximum

                'SHOW SIDEBAR AND RESET SCRREN
                Panel1_SideBarApp.Visible = True
                PanelSubMenuApp.Visible = True
                PanelSubMenuBorder.Visible = True

                ResetFirmwareScreen()

            ' Type 4 sets the upper 16 address bits for the records that follow. The record itself
            ' is not sent, and the next line goes straight to the multi-line sender.
            Case 4
                'HIGH ADDRESS
                'DOES NOT SUPPORT >64KBytes WRITE ADDRESSES

                Dim NewHighByte As UInt32 = Convert.ToUInt32(Mid(FirmwareLines(LineNumber), 10, 4), 16)
                'UPDATE HIGH ADDRESS FOR FUTURE LINES
                HighByteFirmware = NewHighByte

                bValidLine = False

                'SKIP TO NEXT LINE
                Sendfirmwareline(LineNumber + 1)

            ' Any other record type is skipped without sending anything.
            Case Else
                'UNSOPRTED RECORD TYPE FOUND (MIGHT NOT BE CORRUPTED, BUT NOT DATE)
                bValidLine = False
        End Select


        If bValidLine Then
            'PREPARE DATA PACKET
            ByteArray(0) = (DataWriteAddress >> 24) And &HFF
            ' Each shift-and-mask keeps the value between 0 and 255, so the narrowing into Byte
            ' cannot overflow.
            ByteArray(1) = (DataWriteAddress >> 16) And &HFF
            ByteArray(2) = (DataWriteAddress >> 8) And &HFF
            ByteArray(3) = (DataWriteAddress >> 0) And &HFF
            ByteArray(4) = DataLength_InHex

            'APPEND DATA TO PACKET
            If DataLength_InHex > 0 Then
                For x As Integer = 0 To DataLength_InHex - 1
                    ByteArray(5 + x) = Bytewise_HexData_Int(x)
                Next
                'ADD END OF DATA PACKET BYTE AND RECORD LENGTH VALUE
                ByteArray(5 + DataLength_InHex) = 13 '0x0D
                ' Total bytes are 4 address bytes, 1 length byte, the data and the terminator. For
                ' example, 16 data bytes give 22.
                DataLength_BytesInBuffer = 5 + DataLength_InHex + 1
            Else
                'NO DATA 
                'ADD END OF DATA PACKET BYTE AND RECORD LENGTH VALUE
                ByteArray(5) = 13
                DataLength_BytesInBuffer = 5 + 1
            End If


            'CONSOLE TX BYTE STRING TO VIEW RAW BYTES IN ADVANCED LOG
            Dim bytestring As String = "(TX) "
            For x As Integer = 0 To DataLength_BytesInBuffer - 1
                bytestring = bytestring & ByteArray(x).ToString & " "
            Next

            ' The raw-byte log is written only when the advanced console asks for bytes. Mid drops
            ' the trailing space.
            If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then Me.WriteToConsole(Mid(bytestring, 1, bytestring.Length - 1), False)

            'TRY AND OPEN PORT
            If My_Port1.IsOpen = False Then

                Try

                    My_Port1.PortName = My.Settings.Port
                    My_Port1.Open()

                Catch ex As Exception

                    ' A port that cannot be opened makes the method return silently, so nothing is
                    ' sent for this line.
                    Exit Sub

                End Try

            End If

            'LOAD BUFFER AND SEND
            Try
                ' A failed write is caught and ignored, so callers get no sign of it.
                My_Port1.Write(ByteArray, 0, DataLength_BytesInBuffer)
            Catch ex As Exception
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Packs up to MAX_LINES consecutive HEX records, starting at LineNumber, into one packet and
    ''' sends it. The packet is a 2-byte total length (high byte first), then for each sent record 4
    ''' address bytes, 1 length byte and the data, then 0x0D. Reaching the end-of-file record resets
    ''' the firmware screen after sending.
    ''' </summary>
    Private Sub Sendfirmwareline(ByRef LineNumber As UInt16)

        'SEND FIRMWARE UPDATE MULTIPLE LINES VERSION
        'DATA ARRAY HOLDS MAX_LINES LINES OF UP TO 255 DATA BYTES
        'DOES NOT SUPPORT UPDATE OF 24BITS HIGH ADDRESS (FIRMWARE IS <64kbytes, only lower 16bits used)


        Label_RTUFirmwareStatus.Text = "Firmware Update in progress. Do not turn off IXSAVIO Control Panel."
        ' Refresh repaints the label at once, because the rest of this method runs on the UI
        ' thread and would otherwise hold the repaint back.
        Label_RTUFirmwareStatus.Refresh()

        'MAKE SURE LINE NUMBER IS IN RANGE
        If LineNumber > (FirmwareLinesCount - 1) Then Exit Sub

        'SET LASTLINESTARTED AT
        LastLineStartedAt = LineNumber

        Dim LinesToSend As UInt32

        If LineNumber + 1 = FirmwareLinesCount Then
            'SEND FINAL LINE
            LinesToSend = 1
        ElseIf (FirmwareLinesCount - (LineNumber + 1) + 1) > MAX_LINES Then
            'THERE ARE MORE LINE TO COMPLETE THAN 40 LINE PACKAGE
            LinesToSend = MAX_LINES
        Else
            'THERE ARE FEWER LINES TAHN 40 TO COMPLETE
            LinesToSend = FirmwareLinesCount - (LineNumber + 1)
        End If

        'SET NEXT LINE AFTER LAST LINE TO BE LOADED
        FirmwareLineLoading += (LinesToSend - 1)  'ZERO BASED

        'DEFINE DATA ARRAY: LENGTH, THEN ADDRESS, LENGTH AND DATA OF EACH LINE, THEN 0x0D
        Dim ByteArray(2 + MAX_LINES * (5 + 255)) As Byte

        'HOLD DATA LENGTH IN BYTES AND POINTERS FOR WRITE ROUTINE
        Dim DataLengthoToWrite As Object
        ' The array is big enough for the two length bytes, MAX_LINES records of 5 header bytes
        ' plus up to 255 data bytes each, and one more slot for the terminator.
        Dim DataLength_BytesInBuffer As Integer

        'SET NEXT LOADING BYTE IN BUFFER
        Dim NextLoadPosition As Integer = 2
        ' LinesLoaded is the offset from LineNumber of the record being read. Only the record-type
        ' cases that move on to the next line advance it.
        Dim LinesLoaded As Integer = 0

        'DIRECT TO MAIN MENU SCREEN AFTER UPDATE COMPLETION
        Dim bCompleteFlag As Boolean = False

        For x = 0 To LinesToSend - 1

            ' Positions 0 and 1 are kept free for the total length, which is only known after the
            ' loop, so writing starts at 2.
            DataLengthoToWrite = NextLoadPosition

            'UPDATE PROGRESS BAR
            UpdateProgressofFiremware(LineNumber + LinesLoaded)

            'HOLD LINE INFO 
            Dim DataLength_InHex = Convert.ToInt32(Mid(FirmwareLines(LineNumber + LinesLoaded), 2, 2), 16)
            Dim DataAddress_InHex = Convert.ToInt32(Mid(FirmwareLines(LineNumber + LinesLoaded), 4, 4), 16)
            ' Uses HighByteFirmware as it stands when this record is reached, so a type-4 record
            ' earlier in the same batch already affects the records after it.
            Dim DataWriteAddress As UInt32 = (((HighByteFirmware * 65536) + DataAddress_InHex) / 2)
            Dim RecordType = Convert.ToUInt32(Mid(FirmwareLines(LineNumber + LinesLoaded), 8, 2), 16)

            'HOLD DATA IN BYTES BEFORE CONVERSION
            Dim Bytewise_HexData(DataLength_InHex) As String
            Dim Bytewise_HexData_Int(DataLength_InHex) As UInt32

            'CHECK RECORD TYPE TO APPLY CORRECT PROCESSING
            Dim bValidLine = True

            Select Case RecordType
                Case 0
                    'ACTION DATA RECORD
                    For y As Integer = 0 To DataLength_InHex - 1
                        Bytewise_HexData(y) = Mid(FirmwareLines(LineNumber + LinesLoaded), 10 + (y * 2), 2)
                        Bytewise_HexData_Int(y) = Convert.ToUInt32(Bytewise_HexData(y), 16)
                    Next

                    LinesLoaded += 1

                ' The end-of-file record stays valid and goes into the packet as address 0 with
                ' length 0. LinesLoaded is not advanced here.
                Case 1
                    DataWriteAddress = 0
                    DataLength_InHex = 0
                    'CONFIRM FIRMWARE WRITE SUCCESS                
                    bCompleteFlag = True

                ' The upper address word changes with no packet entry of its own, but it counts as
                ' loaded so the next record is read.
                Case 4
                    'HIGH ADDRESS UPDATE            
                    'DOES NOT SUPPORT >64KBytes WRITE ADDRESSES
                    Dim NewHighByte As UInt32 = Convert.ToUInt32(Mid(FirmwareLines(LineNumber + LinesLoaded), 10, 4), 16)
                    'UPDATE HIGH ADDRESS FOR FUTURE LINES
                    HighByteFirmware = NewHighByte

                    'BUFFER ANY SUBSEQUENT LINES DURING THIS UPDATE CYCLE
                    LinesLoaded += 1

                    'SKIP LOADING LINE - ONLY 16 BITS OF 24 ADDRESS USED - SO MAX ADDRESS UP TO 64Kbytes
                    bValidLine = False

                Case Else
                    'UNSUPPORTED RECORD TYPE FOUND - IF CHECKSUM FAILED NOT A VALID LINE
                    bValidLine = False
                    'SKIPPED, BUT COUNTS AS LOADED SO THE NEXT LINE FOLLOWS
                    LinesLoaded += 1
            End Select


            ' Only data records and the end-of-file record add bytes. Skipped records leave
            ' NextLoadPosition where it was.
            If bValidLine = True Then

                'PREPARE DATA PACKET
                ByteArray(NextLoadPosition) = (DataWriteAddress >> 24) And &HFF
                NextLoadPosition = NextLoadPosition + 1
                ByteArray(NextLoadPosition) = (DataWriteAddress >> 16) And &HFF
                NextLoadPosition = NextLoadPosition + 1
                ByteArray(NextLoadPosition) = (DataWriteAddress >> 8) And &HFF
                NextLoadPosition = NextLoadPosition + 1
                ByteArray(NextLoadPosition) = (DataWriteAddress >> 0) And &HFF
                NextLoadPosition = NextLoadPosition + 1
                ByteArray(NextLoadPosition) = DataLength_InHex
                NextLoadPosition = NextLoadPosition + 1

                'APPEND DATA TO PACKET
                If DataLength_InHex > 0 Then
                    For j As Integer = 0 To DataLength_InHex - 1
                        ByteArray(NextLoadPosition) = Bytewise_HexData_Int(j)
                        'ADVANCE POSITION COUNTER
                        NextLoadPosition = NextLoadPosition + 1
                    Next
                End If

            End If

        Next

        'ADD END OF DATA PACKET BYTE AND RECORD LENGTH VALUE
        ByteArray(NextLoadPosition) = 13  '0x0D
        NextLoadPosition = NextLoadPosition + 1

        ' NextLoadPosition now counts every byte, including the two length bytes and the 0x0D. For
        ' example, two 16-byte records give 2 + 2 * 21 + 1 = 45.
        DataLength_BytesInBuffer = NextLoadPosition

        'CALCULATE NUMBER OF BYTES TO SEND
        ByteArray(0) = Int(NextLoadPosition / 256)
        ' Splits the total into high and low bytes. For example, 300 gives 1 and 44.
        ByteArray(1) = NextLoadPosition - (ByteArray(0) * 256)

        'CONSOLE TX BYTE STRING TO VIEW RAW BYTES IN ADVANCED LOG
        Dim bytestring As String = "(TX) "
        For x As Integer = 0 To DataLength_BytesInBuffer - 1
            bytestring = bytestring & ByteArray(x).ToString & " "
        Next

        ' Logs the whole packet, length bytes included, as decimal values separated by spaces.
        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes Then Me.WriteToConsole(Mid(bytestring, 1, bytestring.Length - 1), False)

        'TRY AND OPEN PORT
        If My_Port1.IsOpen = False Then

            Try

                My_Port1.PortName = My.Settings.Port
                My_Port1.Open()

            Catch ex As Exception

                ' If the port cannot be opened, the method returns before sending and before any
                ' end-of-update reset.
                Exit Sub

            End Try

        End If

        'LOAD BUFFER AND SEND
        Try
            My_Port1.Write(ByteArray, 0, DataLength_BytesInBuffer)
        Catch ex As Exception
        End Try

        ' The screen is reset only after the packet holding the end-of-file record has been handed
        ' to the port.
        If bCompleteFlag = True Then
            'CONFIRM FIRMWARE WRITE SUCCESS                
            ResetFirmwareScreen()
        End If

    End Sub

    ''' <summary>
    ''' CurrentLine is zero-based, but the label shows it plus one, so the first line reads "1 of
    ''' N".
    ''' </summary>
    Private Sub UpdateProgressofFiremware(ByVal CurrentLine As UInt16)

        ProgressBar1.Value = CurrentLine

        Dim ProgressPercentage As Double = Int(((CurrentLine + 1) / FirmwareLinesCount) * 100)


        Label5.Text = "Progress: Download " & (CurrentLine + 1).ToString & " of " & FirmwareLinesCount.ToString & " (" & ProgressPercentage.ToString & "%)"

        ' Forces a repaint while the sending loop keeps the UI thread busy.
        Label5.Refresh()

    End Sub

    ''' <summary>
    ''' Loads the firmware help PDF into the viewer, shows its file name and switches to page 0.
    ''' </summary>
    Private Sub Button_FirmwareHelp_Click(sender As Object, e As EventArgs) Handles Button_FirmwareHelp.Click

        Panel_IOSelectorSub.Visible = False

        AxAcroPDF1.src = FirmwareUpdatePath
        Label4.Text = Path.GetFileName(FirmwareUpdatePath)
        SwitchPage(0)

    End Sub

#End Region
#Region "EEPROM TESTING - EEPROM BUTTONS CODE"

    ''' <summary>
    ''' Sends command 83 with zero arguments. Only an exception from the send is reported, not a
    ''' False result.
    ''' </summary>
    Private Sub Button_EraseEE_Click(sender As Object, e As EventArgs) Handles Button_EraseEE.Click
        Try
            IXSAVIO_SendUSBRead(1, 83, 0, 0, 0)
        Catch
            MsgBox("Error")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one byte. The decimal address is split big-endian, so 70000 becomes 0, 1, 17, 112.
    ''' The value in TextBox2 must fit in a Byte (0 to 255), otherwise the conversion throws and
    ''' "Error" is shown.
    ''' </summary>
    Private Sub Button_WriteEE_Click(sender As Object, e As EventArgs) Handles Button_WriteEE.Click
        Try
            Dim intbuff As UInt32 = Convert.ToUInt32(TextBox_EEPROMAddressWrite.Text)
            Dim AddressToRead_High As Object = (intbuff >> 24) And &HFF
            Dim AddressToRead_MidHigh As Object = (intbuff >> 16) And &HFF
            Dim AddressToRead_MidLow As Object = (intbuff >> 8) And &HFF
            Dim AddressToRead_Low As Object = (intbuff >> 0) And &HFF
            Dim BytesToRead As Object = 1

            Dim BytesToWriteIn As Object = Convert.ToByte(TextBox2.Text)


            ' The data byte goes into the shared SerialData_DataToWrite buffer before the write
            ' call, and the call gets only the address and count.
            SerialData_DataToWrite(0) = BytesToWriteIn

            IXSAVIO_SendUSBEEPROMWrite(1, 81,
            AddressToRead_High,
            AddressToRead_MidHigh,
            AddressToRead_MidLow,
            AddressToRead_Low,
            BytesToRead)

        Catch
            MsgBox("Error")
        End Try
    End Sub

    ''' <summary>
    ''' Reads one byte at the typed decimal address with command 80. Non-numeric or negative text
    ''' throws and shows "Error".
    ''' </summary>
    Private Sub Button_ReadEE_Click(sender As Object, e As EventArgs) Handles Button_ReadEE.Click
        Try
            Dim intbuff As UInt32 = Convert.ToUInt32(TextBox_EEPROMAddress.Text)
            Dim AddressToRead_High As Object = (intbuff >> 24) And &HFF
            Dim AddressToRead_MidHigh As Object = (intbuff >> 16) And &HFF
            Dim AddressToRead_MidLow As Object = (intbuff >> 8) And &HFF
            Dim AddressToRead_Low As Object = (intbuff >> 0) And &HFF
            Dim BytesToRead As Object = 1

            IXSAVIO_SendUSBEEPROMRead(1, 80,
            AddressToRead_High,
            AddressToRead_MidHigh,
            AddressToRead_MidLow,
            AddressToRead_Low,
            BytesToRead)
        Catch
            MsgBox("Error")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the address from the write textbox, not the read textbox, and sends it with command
    ''' 85.
    ''' </summary>
    Private Sub Button_KaptureDummy_Click(sender As Object, e As EventArgs) Handles Button_KaptureDummy.Click

        Try
            Dim intbuff As UInt32 = Convert.ToUInt32(TextBox_EEPROMAddressWrite.Text)
            Dim AddressToRead_High As Object = (intbuff >> 24) And &HFF
            Dim AddressToRead_MidHigh As Object = (intbuff >> 16) And &HFF
            Dim AddressToRead_MidLow As Object = (intbuff >> 8) And &HFF
            Dim AddressToRead_Low As Object = (intbuff >> 0) And &HFF
            Dim BytesToRead As Object = 1

            IXSAVIO_SendUSBEEPROMRead(1, 85,
            AddressToRead_High,
            AddressToRead_MidHigh,
            AddressToRead_MidLow,
            AddressToRead_Low,
            BytesToRead)
        Catch
            MsgBox("Error")
        End Try

    End Sub

#End Region

#Region "KAPTURE"

    ''' <summary>
    ''' Only reports whether the request was sent. The device ID itself is not set here.
    ''' </summary>
    Private Sub Button_GetEEPROMDeviceID_Click(sender As Object, e As EventArgs) Handles Button_GetEEPROMDeviceID.Click

        Try
            If IXSAVIO_SendUSBRead(1, 82, 0, 0, 1) = False Then

                Label_DeviceID.Text = "Send Request Error"

            Else
                Label_DeviceID.Text = "Request sent successfullyr"


            End If
        Catch
            Label_DeviceID.Text = "Send Request Error"

        End Try

    End Sub

    ''' <summary>
    ''' The label shows "Reading Records" once the request is sent. A False result or an exception
    ''' both show "Failed To Send".
    ''' </summary>
    Private Sub Button_KaptureGetCount_Click(sender As Object, e As EventArgs) Handles Button_KaptureGetCount.Click

        Try
            If IXSAVIO_SendUSBRead(1, 86, 0, 0, 0) = True Then

                Label_KaptureCount.Text = "Reading Records"


            Else
                Label_KaptureCount.Text = "Failed To Send"


            End If
        Catch
            Label_KaptureCount.Text = "Failed To Send"

        End Try

    End Sub

    ''' <summary>
    ''' Asks for up to 25 records that end at the typed index and count downwards. The count is
    ''' forced into the range 1 to 25 and the index is capped at 262143. Text that does not convert,
    ''' including a count above 255, shows the error box instead.
    ''' </summary>
    Private Sub Button_KaptureRecordRange_Click(sender As Object, e As EventArgs) Handles Button_KaptureRecordRange.Click


        DataGridView_Kapture.Rows.Clear()

        Try
            Dim intbuff As UInt32 = Convert.ToUInt32(TextBox1.Text)
            Dim NumberOfRecords As Byte = Convert.ToByte(TextBox3.Text)

            'CORRECT NUMER OF RECORDS IF REQUIRED
            If NumberOfRecords < 1 Then
                NumberOfRecords = 1
                TextBox3.Text = NumberOfRecords.ToString
            End If

            If NumberOfRecords > 25 Then
                NumberOfRecords = 25
                TextBox3.Text = NumberOfRecords.ToString
            End If

            If intbuff > 262143 Then
                intbuff = 262143
                TextBox1.Text = intbuff.ToString
            End If

            ' Keeps the start address from going below zero. For index 10 and count 25, the count
            ' drops to 11, so the start is 0. Indexes of 24 and above cannot go negative, because
            ' the count is at most 25.
            If intbuff < 25 Then
                If NumberOfRecords > (intbuff + 1) Then
                    NumberOfRecords = intbuff + 1
                    TextBox3.Text = NumberOfRecords.ToString
                End If
            End If

            ' Start is the lowest record in the range. Index 100 with count 25 gives 76, and the
            ' label then reads "Records 100 To 76".
            Dim EEPROM_Address As UInt32 = intbuff - (NumberOfRecords - 1)


            Dim AddressToRead_High As Object = (EEPROM_Address >> 24) And &HFF
            Dim AddressToRead_MidHigh As Object = (EEPROM_Address >> 16) And &HFF
            Dim AddressToRead_MidLow As Object = (EEPROM_Address >> 8) And &HFF
            Dim AddressToRead_Low As Object = (EEPROM_Address >> 0) And &HFF

            If IXSAVIO_SendUSBEEPROMRead(1, 84,
            AddressToRead_High,
            AddressToRead_MidHigh,
            AddressToRead_MidLow,
            AddressToRead_Low,
            NumberOfRecords) = True Then

                DataGridView_Kapture.Rows.Clear()

                Label_KapturePageInfo.Text = "Records " & (EEPROM_Address + (NumberOfRecords - 1)).ToString & " To " & EEPROM_Address.ToString

            Else
                Label_KapturePageInfo.Text = "Failed to Send Request"

            End If
        Catch
            MsgBox("Error! Invalid values entered")

        End Try

    End Sub

    ''' <summary>
    ''' Adds one record row holding date, time, the reason text and a value that is formatted
    ''' according to the reason.
    ''' </summary>
    Private Sub KaptureAdd(ByVal DATE_STRING As String, ByVal TIME_STRING As String, ByVal Reason As Byte, ByVal Value As UInt16)

        DataGridView_Kapture.Rows.Add()

        ' Count - 2 relies on the grid keeping its empty new-row line at the end, below the row
        ' just added.
        Dim LastRecordIndex As Integer = DataGridView_Kapture.Rows.Count - 2

        DataGridView_Kapture.Rows(LastRecordIndex).Cells(0).Value() = DATE_STRING

        DataGridView_Kapture.Rows(LastRecordIndex).Cells(1).Value() = TIME_STRING

        ' Caps the index at 20, so any larger reason maps to the KaptureCode entry at 20.
        If Reason > 20 Then Reason = 20

        DataGridView_Kapture.Rows(LastRecordIndex).Cells(2).Value() = KaptureCode(Reason)

        If Reason = 11 Then 'DIAGNOSTIC - TIME

            ' Bits 10-14 hold hours, bits 5-9 minutes and bits 0-4 seconds. For example, &H39BE
            ' gives 13/45/30.
            Dim hours As Integer = (Value And &H7C00) >> 10
            Dim mins As Integer = (Value And &H3E0) >> 5
            Dim secs As Integer = Value And &H1F

            DataGridView_Kapture.Rows(LastRecordIndex).Cells(3).Value() = hours.ToString & "/" & mins.ToString & "/" & secs.ToString

        ElseIf Reason = 19 Then 'STATE CHANGE
            ' Value indexes SystemStates directly, with no range check here.
            DataGridView_Kapture.Rows(LastRecordIndex).Cells(3).Value() = SystemStates(Value)

        ElseIf Reason = 18 Then 'TEMPERATURE EX
            ' Converts from kelvin by subtracting 273.15. A value of 300 becomes 26.85 before it
            ' is formatted to one decimal place. Code point 186 supplies the degree-like mark.
            Dim kStr As String = Format(Value - 273.15, "0.0")
            DataGridView_Kapture.Rows(LastRecordIndex).Cells(3).Value() = kStr & Char.ConvertFromUtf32(186) & "C"

        Else

            DataGridView_Kapture.Rows(LastRecordIndex).Cells(3).Value() = Value

        End If

    End Sub

    ''' <summary>
    ''' Layout for a full memory download: side menus hidden, page 4 shown, request controls and
    ''' grid hidden, and the progress bar reset to 0 and shown.
    ''' </summary>
    Private Sub KaptureScreenConfigureForDownload()

        Panel1_SideBarApp.Visible = False
        PanelSubMenuApp.Visible = False
        PanelSubMenuBorder.Visible = False

        SwitchPage(4)


        Label_KaptureCount.Text = "Kapture Memory Download In Progress"
        Panel_RefreshKaptureRecords.Hide()
        Panel_Kapture_DeviceID.Hide()

        Panel_KaptureReadRecords.Hide()
        TextBox1.Text = 0
        TextBox3.Text = 0
        Panel_KaptureRequestReadButton.Hide()

        Panel_Kaputure_ReadAllRecords.Show()
        ProgressBar2.Value = 0
        ProgressBar2.Show()


        DataGridView_Kapture.Rows.Clear()
        DataGridView_Kapture.Hide()
        Panel_KapturePrevNext.Hide()

    End Sub

    ''' <summary>
    ''' Undoes the menu hiding of the download layout and hides the download panel. The grid and the
    ''' request panels stay hidden.
    ''' </summary>
    Private Sub KaptureScreenConfigureAfterDownload()

        Panel1_SideBarApp.Visible = True
        PanelSubMenuApp.Visible = True
        PanelSubMenuBorder.Visible = True

        Panel_Kaputure_ReadAllRecords.Hide()

        Label_KaptureCount.Text = "Kapture Memory Download Completed"


    End Sub

    ''' <summary>
    ''' Layout while connecting: it matches the download layout, except that the download panel is
    ''' also hidden and the page and side menus are left as they are.
    ''' </summary>
    Private Sub KaptureScreenConfigureForConnection()

        Label_KaptureCount.Text = "Reading Records"
        Panel_RefreshKaptureRecords.Hide()
        Panel_Kapture_DeviceID.Hide()

        Panel_KaptureReadRecords.Hide()
        TextBox1.Text = 0
        TextBox3.Text = 0
        Panel_KaptureRequestReadButton.Hide()

        Panel_Kaputure_ReadAllRecords.Hide()

        DataGridView_Kapture.Rows.Clear()
        DataGridView_Kapture.Hide()
        Panel_KapturePrevNext.Hide()

    End Sub

    ''' <summary>
    ''' Layout once the device ID is confirmed. The range fields are pre-filled with the current
    ''' record index and 25, which is the largest count the range request accepts.
    ''' </summary>
    Private Sub KaptureScreenConfigureForOperator()


        PB_DeviceID.Image = My.Resources.Green_Tick_In_Circle___25x25

        Panel_RefreshKaptureRecords.Show()
        Panel_Kapture_DeviceID.Show()

        Panel_KaptureReadRecords.Show()
        TextBox1.Text = Kapture_CurrentRecordIndex.ToString
        TextBox3.Text = 25
        Panel_KaptureRequestReadButton.Show()

        Panel_Kaputure_ReadAllRecords.Hide()

        DataGridView_Kapture.Rows.Clear()
        DataGridView_Kapture.Show()
        Panel_KapturePrevNext.Show()


    End Sub

    ''' <summary>
    ''' Layout when the device ID fails: the ID and refresh panels show a red cross, and the read
    ''' controls and grid stay hidden.
    ''' </summary>
    Private Sub KaptureScreenConfigureForOperator_FailedDeviceID()


        PB_DeviceID.Image = My.Resources.Red_Cross_In_Circle___25x25

        Panel_RefreshKaptureRecords.Show()
        Panel_Kapture_DeviceID.Show()

        Panel_KaptureReadRecords.Hide()
        TextBox1.Text = 0.ToString
        TextBox3.Text = 0
        Panel_KaptureRequestReadButton.Hide()

        Panel_Kaputure_ReadAllRecords.Hide()

        DataGridView_Kapture.Rows.Clear()
        DataGridView_Kapture.Hide()
        Panel_KapturePrevNext.Hide()

    End Sub

    ''' <summary>
    ''' Starting from 0 means the first timer tick raises it to 1, and the worker then reads address
    ''' 0.
    ''' </summary>
    Private Sub Button_Kapture_AllbytesStart_Click(sender As Object, e As EventArgs) Handles Button_Kapture_AllbytesStart.Click
        EEPROM_AddressStart = 0
        EEPROM_WaitingReply = True
    End Sub

    Private Sub Button_Kapture_AllbytesStop_Click(sender As Object, e As EventArgs) Handles Button_Kapture_AllbytesStop.Click
        ' Clearing the flag stops further ticks from starting the worker. A read that is already
        ' running still finishes.
        EEPROM_WaitingReply = False
    End Sub

    ''' <summary>
    ''' Each tick while waiting moves the address on by one and starts a background read.
    ''' RunWorkerAsync throws if the worker is still busy from the previous tick.
    ''' </summary>
    Private Sub Timer_EEPROM_Tick(sender As Object, e As EventArgs) Handles Timer_EEPROM.Tick
        If EEPROM_WaitingReply = True Then
            EEPROM_AddressStart += 1
            BW_EEPROMLoading.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and reads one byte at EEPROM_AddressStart - 1 with command 80,
    ''' using the same big-endian address split as the manual read.
    ''' </summary>
    Private Sub BW_EEPROMLoading_DoWork(sender As Object, e As DoWorkEventArgs) Handles BW_EEPROMLoading.DoWork
        Try
            Dim intbuff As UInt32 = Convert.ToUInt32(EEPROM_AddressStart) - 1

            Dim AddressToRead_High As Object = (intbuff >> 24) And &HFF
            Dim AddressToRead_MidHigh As Object = (intbuff >> 16) And &HFF
            Dim AddressToRead_MidLow As Object = (intbuff >> 8) And &HFF
            Dim AddressToRead_Low As Object = (intbuff >> 0) And &HFF
            Dim BytesToRead As Object = 1

            IXSAVIO_SendUSBEEPROMRead(1, 80,
            AddressToRead_High,
            AddressToRead_MidHigh,
            AddressToRead_MidLow,
            AddressToRead_Low,
            BytesToRead)
        Catch
            MsgBox("Error")
        End Try
    End Sub

#End Region

End Class
