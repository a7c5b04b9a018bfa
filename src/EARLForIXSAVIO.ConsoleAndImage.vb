' Handles the console log, the EEPROM image buffer, device programming, a simulated analogue
' transmitter and firmware file selection for the IXSAVIO unit, all within one partial form class.
' Shared flags such as IXSAVIOImageAvailable, ReadAndWriteToIXSAVIOImage, ReadEEPROMRequest,
' WriteEEPROMRequest and WaitingOnWriteReply decide which operation may start. EEPROMReadBuffer
' holds the image, whether it was loaded from a file, built as a default or requested from the
' device. IXSAVIO_ProgramRequest asks the device for its security bytes and sets
' ProgrammingRequest, and IXSAVIO_Program clears that flag and starts the paged write. Calls from
' worker threads that touch controls go through the Invoke-based helpers, and WriteToConsole and
' UpdateConsole show progress and flag state on the basic and advanced console forms.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form


#Region "Standard Control Formatting"
    ''' <summary>
    ''' SubPanelBackColor and MenuMainFont are form-level values, so every button passed through
    ''' here follows any change to them. The flat style with a zero border size removes the outline
    ''' entirely, leaving only the background colour to mark the button.
    ''' </summary>
    Public Sub FormatButton_StandardFormattingOfDockedButton(ByVal ButtonToFormat As System.Windows.Forms.Button)
        ButtonToFormat.BackColor = SubPanelBackColor
        ButtonToFormat.ForeColor = Color.Silver
        ButtonToFormat.Padding = New Padding(5, 5, 5, 5)
        ButtonToFormat.FlatStyle = FlatStyle.Flat
        ButtonToFormat.TextAlign = ContentAlignment.MiddleCenter
        ButtonToFormat.Font = MenuMainFont
        ButtonToFormat.FlatAppearance.BorderSize = 0
    End Sub
#End Region

#Region "Invoke_Update_Screen"

    ''' <summary>
    ''' On a worker thread InvokeRequired is True, so the method calls itself again on the UI thread
    ''' through Me.Invoke with the same two arguments. Invoke blocks until that call finishes, which
    ''' keeps appended messages in the order they were sent. Refresh repaints at once instead of
    ''' waiting for the message loop.
    ''' </summary>
    Public Sub AppendRichTextboxText_threadsafe(ByVal Label As RichTextBox, ByVal [text] As String)
        If Label.InvokeRequired Then
            Dim MyDelegate As [AppendRichTextboxText_Delegate] = AddressOf AppendRichTextboxText_threadsafe
            Me.Invoke(MyDelegate, New Object() {Label, [text]})
        Else
            Label.AppendText([text])
            Label.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same marshalling pattern as the text append. Value must lie between the bar's
    ''' Minimum and Maximum, or the assignment throws on the UI thread and Invoke rethrows the
    ''' exception to the caller.
    ''' </summary>
    Public Sub UpdateProgressBar_threadsafe(ByVal Label As ProgressBar, ByVal [Value] As Integer)
        If Label.InvokeRequired Then
            Dim MyDelegate As [UpdateProgressBar_Delegate] = AddressOf UpdateProgressBar_threadsafe
            Me.Invoke(MyDelegate, New Object() {Label, [Value]})
        Else
            Label.Value = [Value]
            Label.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Invoke pattern for a label's text, and repaints the label straight away so the
    ''' new text shows during long-running work.
    ''' </summary>
    Public Sub UpdateLabelText_threadsafe(ByVal Label As Label, ByVal [Value] As String)
        If Label.InvokeRequired Then
            Dim MyDelegate As [UpdateLabelText_Delegate] = AddressOf UpdateLabelText_threadsafe
            Me.Invoke(MyDelegate, New Object() {Label, [Value]})
        Else
            Label.Text = [Value]
            Label.Refresh()
        End If
    End Sub

#End Region

#Region "MessageController"
    ''' <summary>
    ''' Redraws the advanced console's status panels from the current flags. An active flag shows
    ''' green with white text, and an inactive one shows the default control colour with black text.
    ''' The controls are set directly without Invoke, so this must run on the UI thread.
    ''' </summary>
    Private Sub UpdateConsole()
        If IXSAVIOImageAvailable Then
            IXSAVIO_AdvancedConsole.Panel1.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label1.Text = "IXSAVIO Image Available"
            IXSAVIO_AdvancedConsole.Label1.ForeColor = Color.White
        Else
            IXSAVIO_AdvancedConsole.Panel1.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label1.Text = "IXSAVIO Image N/A"
            IXSAVIO_AdvancedConsole.Label1.ForeColor = Color.Black
        End If

        If ReadAndWriteToIXSAVIOImage Then
            IXSAVIO_AdvancedConsole.Panel2.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label2.Text = "Write to Image"
            IXSAVIO_AdvancedConsole.Label2.ForeColor = Color.White
        Else
            IXSAVIO_AdvancedConsole.Panel2.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label2.Text = "Write to Device"
            IXSAVIO_AdvancedConsole.Label2.ForeColor = Color.Black
        End If

        If ConnectedRequest Then
            IXSAVIO_AdvancedConsole.Panel3.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label3.Text = "Live Connection Available"
            IXSAVIO_AdvancedConsole.Label3.ForeColor = Color.White
        Else
            IXSAVIO_AdvancedConsole.Panel3.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label3.Text = "Live Connection N/A"
            IXSAVIO_AdvancedConsole.Label3.ForeColor = Color.Black
        End If

        If WriteEEPROMRequest Then
            IXSAVIO_AdvancedConsole.Panel5.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label4.Text = "Write EEPROM Request Active"
            IXSAVIO_AdvancedConsole.Label4.ForeColor = Color.White
        Else
            IXSAVIO_AdvancedConsole.Panel5.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label4.Text = "Write EEPROM Request Inactive"
            IXSAVIO_AdvancedConsole.Label4.ForeColor = Color.Black
        End If

        If ReadEEPROMRequest Then
            IXSAVIO_AdvancedConsole.Panel6.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label7.Text = "Read EEPROM Request Active"

        Else
            IXSAVIO_AdvancedConsole.Panel6.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label7.Text = "Read EEPROM Request Inactive"

        End If

        If SendNextEEPROMWriteRequestMessage Then
            IXSAVIO_AdvancedConsole.Panel7.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label5.Text = "TX Next EEPROM Write Msg"
        Else
            IXSAVIO_AdvancedConsole.Panel7.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label5.Text = "Next EEPROM Write Msg Inactive"
        End If


        ' Panels 8, 9 and 17 are always blue because they show values rather than on/off flags.
        IXSAVIO_AdvancedConsole.Panel8.BackColor = Color.Blue
        IXSAVIO_AdvancedConsole.Label9.Text = "EEPROM Write Message #" & (CurrentEEPROMWriteMessage.ToString)
        IXSAVIO_AdvancedConsole.Panel9.BackColor = Color.Blue
        ' A literal "0ms" is appended to the count, so an RXCount of 25 reads "250ms". Each count
        ' is therefore shown as ten milliseconds.
        IXSAVIO_AdvancedConsole.Label10.Text = "RX Time Out in: " & (RXCount.ToString) & "0ms"
        ' A positive pingfeedback is shown as seconds remaining, and zero or a negative value is
        ' reported as timed out.
        If pingfeedback > 0 Then
            IXSAVIO_AdvancedConsole.Panel10.BackColor = Color.Red
            IXSAVIO_AdvancedConsole.Label11.Text = "IXSAVIO Time Out in:  " & (pingfeedback.ToString) & "s"
        Else
            IXSAVIO_AdvancedConsole.Panel10.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label11.Text = "IXSAVIO Timed Out"
        End If
        If WaitingOnWriteReply Then
            IXSAVIO_AdvancedConsole.Panel11.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label12.Text = "Waiting On Write Reply"
        Else
            IXSAVIO_AdvancedConsole.Panel11.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label12.Text = ""
        End If
        If WaitingOnReadReply Then
            IXSAVIO_AdvancedConsole.Panel12.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label13.Text = "Waiting On Read Reply"
        Else
            IXSAVIO_AdvancedConsole.Panel12.BackColor = Color.FromKnownColor(KnownColor.Control)
            IXSAVIO_AdvancedConsole.Label13.Text = ""
        End If

        IXSAVIO_AdvancedConsole.Label6.ForeColor = Color.White
        ' Reads the basic console's Hide_Polling_Message setting. Red here means polling messages
        ' are being suppressed rather than that there is an error.
        If Not IXSAVIO_BasicConsole.Hide_Polling_Message Then
            IXSAVIO_AdvancedConsole.Panel4.BackColor = Color.Green
            IXSAVIO_AdvancedConsole.Label6.Text = "Polling Messages Shown"
        Else
            IXSAVIO_AdvancedConsole.Panel4.BackColor = Color.Red
            IXSAVIO_AdvancedConsole.Label6.Text = "Polling Messages Hidden"
        End If

        IXSAVIO_AdvancedConsole.Panel17.BackColor = Color.Blue
        IXSAVIO_AdvancedConsole.Label8.BackColor = Color.Blue
        IXSAVIO_AdvancedConsole.Label8.ForeColor = Color.White
        IXSAVIO_AdvancedConsole.Label8.Text = "Buffer Image File: " & BufferImageFile
    End Sub

    ''' <summary>
    ''' The timestamp has hours, minutes, seconds and hundredths, for example "14:03:27.45: text".
    ''' hidetime drops the stamp only from the basic console, and the advanced console always gets
    ''' it. Both parameters are ByRef but neither is changed here.
    ''' </summary>
    Private Sub WriteToConsole(ByRef MessageString As String, Optional ByRef hidetime As Boolean = False)
        Dim datenow As String = DateTime.Now.ToString("HH:mm:ss.ff")
        If Not hidetime Then
            AppendRichTextboxText_threadsafe(IXSAVIO_BasicConsole.RichTextBox1, datenow & ": " & MessageString & Environment.NewLine)
            AppendRichTextboxText_threadsafe(IXSAVIO_AdvancedConsole.RichTextBox1, datenow & ": " & MessageString & Environment.NewLine)
        Else
            AppendRichTextboxText_threadsafe(IXSAVIO_BasicConsole.RichTextBox1, MessageString & Environment.NewLine)
            AppendRichTextboxText_threadsafe(IXSAVIO_AdvancedConsole.RichTextBox1, datenow & ": " & MessageString & Environment.NewLine)
        End If
    End Sub

#End Region

#Region "Import_From_IXSAVIO"
    ''' <summary>
    ''' On OK the whole chosen file replaces EEPROMReadBuffer, and image mode is switched on so
    ''' later reads and writes act on the buffer. On cancel, an image that was already loaded stays
    ''' in use; only when none was loaded are the flags cleared and the file name set to "Not
    ''' Available".
    ''' </summary>
    Private Sub IXSAVIO_ImportSetup()
        Dim DialogResultResponse As DialogResult
        DialogResultResponse = LoadIXSAVIOImage.ShowDialog
        Dim ImageAlreadyAvailable As Boolean
        ' The flag is captured before the OK branch changes it, so the cancel branch can tell
        ' whether an earlier image must be kept.
        ImageAlreadyAvailable = IXSAVIOImageAvailable
        If DialogResultResponse = Windows.Forms.DialogResult.OK Then
            ' The buffer takes the file's length, and ReadAllBytes throws if the file cannot be
            ' read.
            EEPROMReadBuffer = System.IO.File.ReadAllBytes(LoadIXSAVIOImage.FileName)
            BufferImageFile = LoadIXSAVIOImage.FileName
            IXSAVIOImageAvailable = True
            ReadAndWriteToIXSAVIOImage = True
            IXSAVIOReadWrite_Panel_Indicator.Visible = True
            IXSAVIOReadWrite_Panel_Label.Text = "Image (" & System.IO.Path.GetFileName(BufferImageFile) & ") Use Upload to save changes"
        Else
            If Not ImageAlreadyAvailable Then
                IXSAVIOReadWrite_Panel_Indicator.Visible = False
                BufferImageFile = "Not Available"
                ReadAndWriteToIXSAVIOImage = False
                IXSAVIOImageAvailable = False
            End If

        End If
    End Sub
#End Region

#Region "Cancel_Program"
    ''' <summary>
    ''' Ends a write sequence by clearing both write flags and setting the message counter back to
    ''' 0, so the next write begins again from the first message.
    ''' </summary>
    Private Sub IXSAVIO_CancelProgramSetup()
        WriteEEPROMRequest = False
        SendNextEEPROMWriteRequestMessage = False
        CurrentEEPROMWriteMessage = 0
    End Sub
#End Region

#Region "Extract_and_Save_IXSAVIO_Image"
    ''' <summary>
    ''' Both image flags are cleared first so the read goes to the device rather than the buffer.
    ''' ReadEEPROMRequest is raised before the send and lowered again if the port cannot start the
    ''' read.
    ''' </summary>
    Private Sub IXSAVIO_ExtractandSave()
        IXSAVIOImageAvailable = False
        ReadAndWriteToIXSAVIOImage = False
        ReadEEPROMRequest = True
        ' Across this file the second argument is 80 for a read, 81 for a write and 82 for the
        ' simulation values. The third and fourth arguments are the start address as high and low
        ' bytes, and the last is the byte count: 100 for a page and 17 for the simulation data.
        If IXSAVIO_SendUSBRead(0, 80, 0, 0, 100) Then
            Call WriteToConsole("Reading from device, Page 1 of 8", False)
            IXSAVIOReadWrite_Panel_Label.Text = "Reading from device, Page 1 of 8"
            IXSAVIOReadWrite_Panel_Indicator.Visible = True
        Else
            Call WriteToConsole("Failed to Initialise Port to start Read", False)
            IXSAVIOReadWrite_Panel_Indicator.Visible = False
            ReadEEPROMRequest = False
        End If
    End Sub
#End Region

#Region "Program_IXSAVIO"
    Private Sub IXSAVIO_ProgramRequest()

        ' If a read, a write or a write reply is still pending, the request is dropped silently
        ' with no message to the user.
        If Not ReadEEPROMRequest And Not WriteEEPROMRequest And Not WaitingOnWriteReply Then
            If IXSAVIOImageAvailable Then
                Dim SimulatorMode As Boolean
                ' ReadAndWriteToIXSAVIOImage is cleared only for the duration of the send and is
                ' restored afterwards whether the send succeeds or fails.
                SimulatorMode = ReadAndWriteToIXSAVIOImage
                ReadAndWriteToIXSAVIOImage = False
                ' EEPROM_SECURITY is split into high and low address bytes, e.g. 300 gives 1 and
                ' 44. The 15-byte length matches the 15 security bytes (offsets 0 to 14) that
                ' IXSAVIOCreateNewFile writes.
                If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SECURITY / 256), CByte(EEPROM_SECURITY - (Int(EEPROM_SECURITY / 256)) * 256), 15) Then
                    ' Both flags mark that the security reply is awaited for programming. The
                    ' failure branch clears both of them, so a failed send leaves no pending
                    ' request.
                    SubmitPassword.Passkey_RequestInfo = True
                    ProgrammingRequest = True
                    Call WriteToConsole("Request for Security Setting Sent OK", False)
                Else
                    Call WriteToConsole("Request for Security Setting Failed to Send", False)
                    MsgBox("Cannot establish link to IXSAVIO, Update Aborted")
                    SubmitPassword.Passkey_RequestInfo = False
                    ProgrammingRequest = False
                End If
                ReadAndWriteToIXSAVIOImage = SimulatorMode
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the expected passkey to 2, then shows the password form and hides this one. The main
    ''' form stays hidden until other code shows it again.
    ''' </summary>
    Public Sub ValidateProgrammingSecurity()
        SubmitPassword.Passkey_Expected = 2
        SubmitPassword.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' ProgrammingRequest is cleared first, so the pending request is used up even when the guards
    ''' below stop the write. Image mode is turned off so the data goes to the device.
    ''' </summary>
    Public Sub IXSAVIO_Program()

        ProgrammingRequest = False

        If Not ReadEEPROMRequest And Not WriteEEPROMRequest And Not WaitingOnWriteReply Then
            If IXSAVIOImageAvailable Then
                Dim SimulatorMode As Boolean
                SimulatorMode = ReadAndWriteToIXSAVIOImage
                ReadAndWriteToIXSAVIOImage = False
                CurrentEEPROMWriteMessage = 0
                'Set Production Date to 0
                For i = 378 To 383
                    ' Six bytes, addresses 378 to 383 inclusive, are cleared in the buffer before
                    ' it is sent.
                    EEPROMReadBuffer(i) = 0
                Next
                'Erase the Production bits (5th message sent) to 0
                For i = 0 To 4
                    ' Three bytes are cleared in each of five records spaced 16 bytes apart. For
                    ' example, i = 0 clears 403 to 405 and i = 4 clears 467 to 469.
                    EEPROMReadBuffer(403 + (i * 16)) = 0
                    EEPROMReadBuffer(404 + (i * 16)) = 0
                    EEPROMReadBuffer(405 + (i * 16)) = 0
                Next
                For index = 0 To 99
                    ' Only the first 100 bytes are copied into the outgoing data, which matches
                    ' the 100-byte count in the write call below.
                    SerialData_DataToWrite(index) = EEPROMReadBuffer(index)
                Next
                ' WriteEEPROMRequest is set only after the send succeeds. On success
                ' ReadAndWriteToIXSAVIOImage stays False; it is restored only on failure.
                If IXSAVIO_SendUSBWrite(0, 81, 0, 0, 100) Then
                    Call WriteToConsole("Writing to device, Page 1 of 8", False)
                    IXSAVIOReadWrite_Panel_Label.Text = "Writing to device, Page 1 of 8"
                    IXSAVIOReadWrite_Panel_Indicator.Visible = True
                    WriteEEPROMRequest = True
                Else
                    Call WriteToConsole("Failed to Initialise Port to start Write", False)
                    ' On failure the label goes back to the image prompt and image mode is
                    ' restored, so the buffer can still be edited.
                    IXSAVIOReadWrite_Panel_Label.Text = "Image (" & System.IO.Path.GetFileName(BufferImageFile) & ") Use Upload to save changes"
                    ReadAndWriteToIXSAVIOImage = SimulatorMode
                    MsgBox("Failed to Initialise Port to start write")
                End If
            Else
                MsgBox("No Image to Write Available")
            End If
        End If
    End Sub
#End Region

#Region "Create_IXSAVIO_Image_File"
    ''' <summary>
    ''' Writes the whole buffer to the chosen file, then logs one console line for each address from
    ''' 0 to EEPROM_CONFIGBYTESEND inclusive. The label keeps naming BufferImageFile, which the
    ''' export does not change.
    ''' </summary>
    Private Sub EK_ExportImageFile()
        Dim DialogResultResponse As DialogResult
        DialogResultResponse = SaveIXSAVIOImage.ShowDialog
        If DialogResultResponse = Windows.Forms.DialogResult.OK Then
            System.IO.File.WriteAllBytes(SaveIXSAVIOImage.FileName, EEPROMReadBuffer)
            ' The bound is inclusive, so the buffer must hold at least EEPROM_CONFIGBYTESEND + 1
            ' bytes.
            For i = 0 To EEPROM_CONFIGBYTESEND
                Call WriteToConsole("Address: " & i.ToString & " - Value: " & EEPROMReadBuffer(i).ToString, False)
            Next
            IXSAVIOReadWrite_Panel_Label.Text = "Image (" & System.IO.Path.GetFileName(BufferImageFile) & ") Use Upload to save changes"
        End If
    End Sub
    ''' <summary>
    ''' Builds a default image in memory only and writes nothing to disk here; the panel text tells
    ''' the user to export the image when they are done. The chosen name becomes BufferImageFile,
    ''' and image mode is switched on so uploads edit the buffer.
    ''' </summary>
    Private Sub IXSAVIOCreateNewFile()
        Dim DialogResultResponse As DialogResult
        DialogResultResponse = SaveIXSAVIOImage.ShowDialog
        If DialogResultResponse = Windows.Forms.DialogResult.OK Then

            Dim OEM As String
            Dim TEL As String
            Dim index As Integer
            For i = 0 To EEPROM_CONFIGBYTESEND
                ' Every byte up to EEPROM_CONFIGBYTESEND is zeroed first, so any byte not set
                ' below stays 0.
                EEPROMReadBuffer(i) = 0
            Next

            'Company Details
            OEM = "OEMCO LTD."
            TEL = " (+44) 555 000 0000 "
            For index = 1 To OEM.Length
                ' Mid is 1-based, so index - 1 gives a zero-based offset from EEPROM_OEM, and Asc
                ' stores each character's code. The first string is ten characters long, so the
                ' second field at EEPROM_OEM + 10 starts right after it and fills the next twenty
                ' bytes.
                EEPROMReadBuffer(EEPROM_OEM + (index - 1)) = Asc(Mid(OEM, index, 1))
            Next
            'Company Tel
            For index = 1 To TEL.Length
                EEPROMReadBuffer(EEPROM_OEM + 10 + (index - 1)) = Asc(Mid(TEL, index, 1))
            Next
            'System Type
            EEPROMReadBuffer(EEPROM_SYSTEM) = 16
            'Service Reminders
            'One of each type
            For index = 0 To 4
                ' Fills five 16-byte records, and only the first record gets 1 at offset 0. Offset
                ' 6 is never written, so it stays 0 from the clearing loop. Offset 14 receives 49
                ' + index, which gives 49 through 53 across the five records.
                If index = 0 Then
                    EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + (index * 16)) = 1
                Else
                    EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + (index * 16)) = 0
                End If
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 1 + (index * 16)) = 34
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 2 + (index * 16)) = 56
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 3 + (index * 16)) = 0
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 4 + (index * 16)) = 0
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 5 + (index * 16)) = 0
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 7 + (index * 16)) = 69
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 8 + (index * 16)) = 82
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 9 + (index * 16)) = 86
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 10 + (index * 16)) = 73
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 11 + (index * 16)) = 67
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 12 + (index * 16)) = 69
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 13 + (index * 16)) = 32
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 14 + (index * 16)) = 49 + index
                EEPROMReadBuffer(EEPROM_SERVICEREMINDERS1 + 15 + (index * 16)) = 46
            Next
            'SECURITY
            EEPROMReadBuffer(EEPROM_SECURITY) = 4
            EEPROMReadBuffer(EEPROM_SECURITY + 1) = 210
            EEPROMReadBuffer(EEPROM_SECURITY + 2) = 22
            EEPROMReadBuffer(EEPROM_SECURITY + 3) = 46
            EEPROMReadBuffer(EEPROM_SECURITY + 4) = 16
            EEPROMReadBuffer(EEPROM_SECURITY + 5) = 50
            EEPROMReadBuffer(EEPROM_SECURITY + 6) = 0
            EEPROMReadBuffer(EEPROM_SECURITY + 7) = 0
            EEPROMReadBuffer(EEPROM_SECURITY + 8) = 0
            EEPROMReadBuffer(EEPROM_SECURITY + 9) = 0
            EEPROMReadBuffer(EEPROM_SECURITY + 10) = 0
            EEPROMReadBuffer(EEPROM_SECURITY + 11) = 2
            EEPROMReadBuffer(EEPROM_SECURITY + 12) = 2
            EEPROMReadBuffer(EEPROM_SECURITY + 13) = 2
            EEPROMReadBuffer(EEPROM_SECURITY + 14) = 3
            'LOGGING TIME
            EEPROMReadBuffer(EEPROM_LOGGINGTIME) = 14
            EEPROMReadBuffer(EEPROM_LOGGINGTIME + 1) = 16
            'Modbus
            EEPROMReadBuffer(EEPROM_MODBUS) = 100
            EEPROMReadBuffer(EEPROM_MODBUS + 1) = 5
            EEPROMReadBuffer(EEPROM_MODBUS + 2) = 2
            EEPROMReadBuffer(EEPROM_MODBUS + 3) = 1

            BufferImageFile = SaveIXSAVIOImage.FileName
            IXSAVIOReadWrite_Panel_Label.Text = "Image (" & System.IO.Path.GetFileName(BufferImageFile) & ") Use Upload to apply changes, export image when complete to save."
            IXSAVIOReadWrite_Panel_Indicator.Visible = True
            IXSAVIOImageAvailable = True
            ReadAndWriteToIXSAVIOImage = True
        End If
    End Sub

#End Region

#Region "Reset_Connection"
    ''' <summary>
    ''' Resets the image state only when no read or write request is active; otherwise it does
    ''' nothing, so a transfer in progress keeps its buffer and flags.
    ''' </summary>
    Private Sub IXSAVIO_ProgramClose()
        If Not ReadEEPROMRequest And Not WriteEEPROMRequest Then
            ReadAndWriteToIXSAVIOImage = False
            WriteEEPROMRequest = False
            ReadEEPROMRequest = False
            IXSAVIOImageAvailable = False
            BufferImageFile = "Not Available"
        End If
    End Sub

#End Region

#Region "ReadMe"
    ''' <summary>
    ''' The two ReadMe buttons page back and forward through the document in the embedded PDF viewer
    ''' control.
    ''' </summary>
    Private Sub Button_ReadmePrev_Click(sender As Object, e As EventArgs) Handles Button_ReadmePrev.Click
        AxAcroPDF1.gotoPreviousPage()
    End Sub

    Private Sub Button_ReadMeNext_Click(sender As Object, e As EventArgs) Handles Button_ReadMeNext.Click
        AxAcroPDF1.gotoNextPage()
    End Sub


    ''' <summary>
    ''' The timer's Enabled state is the only transmit state. The button text always names the
    ''' action the next click will take.
    ''' </summary>
    Private Sub Button_TXAnalogues_Click(sender As Object, e As EventArgs) Handles Button_TXAnalogues.Click
        If Not (Timer_TXSimulated.Enabled) Then
            Button_TXAnalogues.Text = "Stop Transmitting"
            Timer_TXSimulated.Enabled = True
        Else
            Button_TXAnalogues.Text = "Start Transmitting"
            Timer_TXSimulated.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Forces the stopped state whatever the current state is, leaving the button and timer in
    ''' step.
    ''' </summary>
    Private Sub Stop_TXAnalogues()
        Button_TXAnalogues.Text = "Start Transmitting"
        Timer_TXSimulated.Enabled = False
    End Sub

    ''' <summary>
    ''' Each tick packs six track bar values as two bytes each, high byte first, into offsets 0 to
    ''' 11. Five checkbox states follow as 1 or 0 in offsets 12 to 16, and the 17 bytes are sent. A
    ''' failed send is only logged, and the timer keeps running, so the next tick sends again.
    ''' </summary>
    Private Sub Timer_TXSimulated_Tick(sender As Object, e As EventArgs) Handles Timer_TXSimulated.Tick
        Dim Byte1 As Byte
        Dim Byte2 As Byte

        ' Value / 256 is a floating-point division that Int then floors. So 1000 gives a high byte
        ' of 3 and a low byte of 1000 - 768 = 232, and 511 gives 1 rather than a rounded 2.
        Byte1 = CByte(Int(TrackBar1.Value / 256))
        Byte2 = CByte(TrackBar1.Value - (Byte1 * 256))
        Me.SerialData_DataToWrite(0) = Byte1
        Me.SerialData_DataToWrite(1) = Byte2

        Byte1 = CByte(Int(TrackBar2.Value / 256))
        Byte2 = CByte(TrackBar2.Value - (Byte1 * 256))
        Me.SerialData_DataToWrite(2) = Byte1
        Me.SerialData_DataToWrite(3) = Byte2

        Byte1 = CByte(Int(TrackBar3.Value / 256))
        Byte2 = CByte(TrackBar3.Value - (Byte1 * 256))
        Me.SerialData_DataToWrite(4) = Byte1
        Me.SerialData_DataToWrite(5) = Byte2

        Byte1 = CByte(Int(TrackBar4.Value / 256))
        Byte2 = CByte(TrackBar4.Value - (Byte1 * 256))
        Me.SerialData_DataToWrite(6) = Byte1
        Me.SerialData_DataToWrite(7) = Byte2

        Byte1 = CByte(Int(TrackBar5.Value / 256))
        Byte2 = CByte(TrackBar5.Value - (Byte1 * 256))
        Me.SerialData_DataToWrite(8) = Byte1
        Me.SerialData_DataToWrite(9) = Byte2

        Byte1 = CByte(Int(TrackBar6.Value / 256))
        Byte2 = CByte(TrackBar6.Value - (Byte1 * 256))
        Me.SerialData_DataToWrite(10) = Byte1
        Me.SerialData_DataToWrite(11) = Byte2

        If CheckBox1.Checked Then
            Me.SerialData_DataToWrite(12) = 1
        Else
            Me.SerialData_DataToWrite(12) = 0
        End If
        If CheckBox2.Checked Then
            Me.SerialData_DataToWrite(13) = 1
        Else
            Me.SerialData_DataToWrite(13) = 0
        End If
        If CheckBox3.Checked Then
            Me.SerialData_DataToWrite(14) = 1
        Else
            Me.SerialData_DataToWrite(14) = 0
        End If
        If CheckBox4.Checked Then
            Me.SerialData_DataToWrite(15) = 1
        Else
            Me.SerialData_DataToWrite(15) = 0
        End If
        If CheckBox5.Checked Then
            Me.SerialData_DataToWrite(16) = 1
        Else
            Me.SerialData_DataToWrite(16) = 0
        End If

        If IXSAVIO_SendUSBWrite(2, 82, 0, 0, 17) Then
            Call WriteToConsole("Simulation Values Sent OK", False)
        Else
            Call WriteToConsole("Simulation Values Failed to Send", False)
        End If
    End Sub
    ''' <summary>
    ''' Scrolling only updates the caption. The tick reads each bar's Value again, so moving a bar
    ''' during transmission takes effect on the next send.
    ''' </summary>
    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        LabelAI1.Text = "Analogue 1 Value: " & (TrackBar1.Value.ToString)
    End Sub
    Private Sub TrackBar2_Scroll(sender As Object, e As EventArgs) Handles TrackBar2.Scroll
        LabelAI2.Text = "Analogue 2 Value: " & (TrackBar2.Value.ToString)
    End Sub
    Private Sub TrackBar3_Scroll(sender As Object, e As EventArgs) Handles TrackBar3.Scroll
        LabelAI3.Text = "Analogue 3 Value: " & (TrackBar3.Value.ToString)
    End Sub
    Private Sub TrackBar4_Scroll(sender As Object, e As EventArgs) Handles TrackBar4.Scroll
        LabelAI4.Text = "Analogue 4 Value: " & (TrackBar4.Value.ToString)
    End Sub
    Private Sub TrackBar5_Scroll(sender As Object, e As EventArgs) Handles TrackBar5.Scroll
        LabelAI5.Text = "Analogue 5 Value: " & (TrackBar5.Value.ToString)
    End Sub
    Private Sub TrackBar6_Scroll(sender As Object, e As EventArgs) Handles TrackBar6.Scroll
        LabelAI6.Text = "Analogue 6 Value: " & (TrackBar6.Value.ToString)
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

    End Sub
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

    End Sub
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged

    End Sub
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged

    End Sub



#End Region

#Region "Firmware_Upgrade"
    ''' <summary>
    ''' The lines are copied only when AnalyseHexFile accepts the file, and FirmwareLines must have
    ''' room for every line of the file. The line count and the progress maximum come from
    ''' EndofFileLocation + 1; for example, an end-of-file line at index 120 gives 121. On an
    ''' invalid file the grid is still shown but the action panels are hidden, and on cancel the
    ''' grid is hidden as well.
    ''' </summary>
    Private Sub Button_SelectFirmware_Click(sender As Object, e As EventArgs) Handles Button_SelectFirmware.Click
        Dim DialogResultResponse As DialogResult
        DialogResultResponse = LoadHexFile.ShowDialog
        If DialogResultResponse = Windows.Forms.DialogResult.OK Then
            If AnalyseHexFile() Then
                Dim contentLines() As String = System.IO.File.ReadAllLines(LoadHexFile.FileName)
                For i = 0 To contentLines.Length - 1
                    FirmwareLines(i) = contentLines(i)
                Next
                FirmwareLinesCount = EndofFileLocation + 1

                Label_FirmwareFile.Text = System.IO.Path.GetFileName(LoadHexFile.FileName)
                ProgressBar1.Maximum = EndofFileLocation + 1
                ProgressBar1.Value = 0
                DataGridView_FirmwareFile.Visible = True
                Panel15.Show()
                Panel16.Show()
                Panel17.Show()
                Panel14.Show()
            Else
                Label_FirmwareFile.Text = System.IO.Path.GetFileName(LoadHexFile.FileName) & " - Invalid File!"
                DataGridView_FirmwareFile.Visible = True
                Panel15.Hide()
                Panel16.Hide()
                Panel17.Hide()
                Panel14.Hide()
            End If
        Else
            Label_FirmwareFile.Text = "No File Selected"
            DataGridView_FirmwareFile.Visible = False
            Panel15.Hide()
            Panel16.Hide()
            Panel17.Hide()
            Panel14.Hide()

        End If
    End Sub

    ''' <summary>
    ''' Returns the firmware page to its starting state. It empties the grid, hides the panels,
    ''' zeroes the progress bar and shows the side menus again. Both ready flags are cleared, so the
    ''' state of either board from an earlier attempt is not carried into the next one.
    ''' </summary>
    Private Sub ResetFirmwareScreen()
        Label_RTUFirmwareStatus.Text = "Power On IXSAVIO while holding STOP Button on IXSAVIO Panel to Enter Bootloader,then click START"
        Label12.Text = "Select File"
        Button_SelectFirmware.Visible = True
        Button_FirmwareHelp.Visible = True
        Label_FirmwareFile.Text = "No File Selected"
        DataGridView_FirmwareFile.Rows.Clear()
        DataGridView_FirmwareFile.Visible = False
        Panel15.Hide()
        Panel16.Hide()
        Panel17.Hide()
        ProgressBar1.Value = 0
        Panel14.Hide()
        Label5.Text = ""
        Panel1_SideBarApp.Visible = True
        PanelSubMenuApp.Visible = True
        PanelSubMenuBorder.Visible = True
        EKOPCB_Ready = False
        EKORTU_Ready = False
    End Sub
#End Region

End Class
