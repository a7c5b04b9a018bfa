' Handles every click on an accordion sub-menu button in the main form and routes it to the
' matching device, document or tool action. The clicked button's Name is split into a menu part
' and a sub-menu part, the previously selected button gets its normal colour back, and nested
' Select Case blocks then pick the action. Most device actions send an IXSAVIO_SendUSBRead request
' for one EEPROM block and switch to the settings grid on page 2, or show a failure picture on
' page 7 if the send returns False. Several shared form flags gate the branches:
' ReadAndWriteToIXSAVIOImage, IXSAVIOImageAvailable and ReadEEPROMRequest/WriteEEPROMRequest.
' ConnectedRequest is cleared, set or briefly held False around sends. Every path ends by moving
' focus to PictureBox2.
Imports System.Text.RegularExpressions

Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form


#Region "All Menu Click"
    'Handle All of the Menu Events
    Private Sub AccordianAppbuttonSubMenuClicked(sender As Object, e As EventArgs)
        ' Entry point for all sub-menu buttons, so the menu and item are read from the button's
        ' Name rather than from separate handlers. The lazy (.+?) stops at the first "<" after
        ' each ">", so group 1 holds only the text of one segment. A new Regex object is built on
        ' every click.
        Dim BeyondChevrons As Regex = New Regex("\>(.+?)\<") 'The Regular Expressions Object to search the Button Object as a String
        ' sender is typed Object, so .name is resolved late at run time; a sender with no Name
        ' member raises a MissingMemberException here, before any state is touched.
        Dim ClickResultBeyondChevrons As MatchCollection = BeyondChevrons.Matches(sender.name) 'Do the Name Search for the Values in Chevrons
        Dim MenuName As String
        Dim SubMenuName As String
        ' Each match takes the text between a ">" and the next "<", and the "<" it consumes cannot
        ' start the next match. So a name like "<a>IXSAVIO<b>Port<c>" gives MenuName "IXSAVIO"
        ' and SubMenuName "Port". A name with fewer than two such segments makes index (1) throw
        ' ArgumentOutOfRangeException.
        MenuName = ClickResultBeyondChevrons(0).Groups(1).Value
        SubMenuName = ClickResultBeyondChevrons(1).Groups(1).Value

        ' The button highlighted by the previous click goes back to the sub-panel colour before
        ' the new one is stored. Highlighting the new button is left to each branch, so branches
        ' that never set sender.backcolor (Port, Reboot, Import, Export and others) leave the
        ' clicked button in its current colour.
        If Not IsNothing(lastSelectedSubMenu) Then
            lastSelectedSubMenu.BackColor = SubPanelBackColor
        Else
            lastSelectedSubMenu = New Button
        End If
        ' Storing the sender is what lets the next click restore its colour at the check above.
        ' The assignment converts from Object at run time, so a sender that cannot be converted to
        ' the field's type throws InvalidCastException.
        lastSelectedSubMenu = sender


        'Handle Menu Click for IXSAVIO
        Select Case MenuName
            Case Is = "IXSAVIO"

                Select Case SubMenuName
                    ' Port drops the connection flag and shows the USB picture on page 7 before
                    ' opening the port settings form. The serial port object itself is not closed
                    ' or opened in this branch.
                    Case Is = "Port"
                        Panel_IOSelectorSub.Visible = False 'CloseTransmit to do this To make sure it stops
                        ConnectedRequest = False 'Disconnect if pressing the Port Options - Re-Connect if needs it later.
                        PictureBox2.Image = My.Resources.USB_Icon

                        SwitchPage(7) 'Switch to the Port Page

                        ' Show is not modal, so this handler returns while the settings form stays
                        ' open, and the main form remains usable alongside it.
                        COM_Settings.Show()
                    ' Image clears ConnectedRequest and offers IXSAVIOFileOptions in the
                    ' sub-selector. Live checks IXSAVIOImageAvailable before it will connect.
                    Case Is = "Image"
                        sender.backcolor = ThemeColour_SelectedForecolour2
                        ConnectedRequest = False 'Disconnect if pressing the Port Options - Re-Connect if needs it later.
                        PictureBox2.Image = My.Resources.Memory_Icon
                        SwitchPage(7)
                        ' The sub-selector panel is filled by the same helper used in the Live,
                        ' reminder and I/O branches; each call passes the same panel and colours
                        ' and differs only in the list passed (here IXSAVIOFileOptions).
                        CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIOFileOptions, ContentAlignment.MiddleLeft, True, "Select...")
                    Case Is = "Live"

                        sender.backcolor = ThemeColour_SelectedForecolour2

                        ' The sub-selector is hidden first, so every early exit below leaves it
                        ' closed. Only a successful connect makes it visible again.
                        Panel_IOSelectorSub.Visible = False 'CloseTransmit to do this To make sure it stops

                        ' The guards run in a fixed order: image mode first, then a pending EEPROM
                        ' read or write, then the port state. Each failing guard shows its own
                        ' picture on page 7. Exit Select leaves only this inner Select, and
                        ' control then falls through to the focus move at the end.
                        If IXSAVIOImageAvailable = True Then
                            PictureBox2.Image = My.Resources.Not_Available_Live
                            SwitchPage(7)
                            Exit Select
                        End If

                        If ReadEEPROMRequest = True Or WriteEEPROMRequest = True Then
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                            Exit Select
                        End If

                        ' The port is opened only when closed. ConnectedRequest becomes True only
                        ' after Open returns without an exception, so a failed open never leaves
                        ' the flag set.
                        If My_Port1.IsOpen = False Then
                            Try
                                My_Port1.Open()
                                SwitchPage(1)
                                ConnectedRequest = True

                                CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_LiveMode, ContentAlignment.MiddleLeft, True, "Select...")

                                Panel_IOSelectorSub.Visible = True
                            Catch ex As Exception
                                ConnectedRequest = False
                                PictureBox2.Image = My.Resources.USB_Icon
                                SwitchPage(7)
                            End Try
                        Else
                            ' An already-open port takes the same steps as a successful open,
                            ' without reopening it.
                            SwitchPage(1)
                            ConnectedRequest = True

                            CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_LiveMode, ContentAlignment.MiddleLeft, True, "Select...")

                            Panel_IOSelectorSub.Visible = True
                        End If
                    Case Is = "Reboot"
                        ' Reboot is ignored outright in image mode, with no picture or page
                        ' change. The cached flag holds ConnectedRequest False only for the
                        ' duration of the send: if it was True before the call it is True again
                        ' afterwards, whatever the send returned.
                        If ReadAndWriteToIXSAVIOImage = False Then
                            Dim ConnectedRequestCache As Boolean
                            ConnectedRequestCache = ConnectedRequest
                            ConnectedRequest = False
                            ' A True result is logged as "Sent OK", which reports only that the
                            ' request went out; no reply is checked here.
                            If IXSAVIO_SendUSBRead(3, 0, 0, 9, 0) = True Then
                                WriteToConsole("System Reboot Request Sent OK", False)
                            Else
                                WriteToConsole("System Reboot Request Failed to Send", False)
                            End If
                            ConnectedRequest = ConnectedRequestCache
                        End If
                    Case Is = "Factory Reset"
                        If ReadAndWriteToIXSAVIOImage = False Then
                            ' Unlike Reboot, the reset needs confirmation. Cancel or closing the
                            ' box skips the whole block, so ConnectedRequest is never touched in
                            ' that case.
                            If MsgBox("Perform Factory Reset?", MsgBoxStyle.OkCancel, "IXSAVIO Factory Reset") = vbOK Then
                                Dim ConnectedRequestCache As Boolean
                                ConnectedRequestCache = ConnectedRequest
                                ConnectedRequest = False
                                If IXSAVIO_SendUSBRead(3, 0, 0, 10, 0) = True Then
                                    WriteToConsole("System Reset Request Sent OK", False)
                                Else
                                    WriteToConsole("System Reset Request Failed to Send", False)
                                End If
                                ConnectedRequest = ConnectedRequestCache
                            End If
                        End If
                    ' The three document items load a PDF path into the viewer control and show
                    ' page 0. They use the first selected colour, where device items use the
                    ' second.
                    Case Is = "Manual"
                        Panel_IOSelectorSub.Visible = False 'CloseTransmit to do this To make sure it stops
                        AxAcroPDF1.src = ManualPath
                        sender.backcolor = ThemeColour_SelectedForecolour1
                        ' Only the file name is shown. For example, a path ending in
                        ' \Docs\Manual.pdf shows "Manual.pdf".
                        Label4.Text = IO.Path.GetFileName(ManualPath)
                        SwitchPage(0)
                    Case Is = "Diagram"
                        Panel_IOSelectorSub.Visible = False 'CloseTransmit to do this To make sure it stops
                        AxAcroPDF1.src = ConnectionDrawingPath
                        sender.backcolor = ThemeColour_SelectedForecolour1
                        Label4.Text = IO.Path.GetFileName(ConnectionDrawingPath)
                        SwitchPage(0)
                    Case Is = "Registers"
                        Panel_IOSelectorSub.Visible = False 'CloseTransmit to do this To make sure it stops
                        AxAcroPDF1.src = RegisterDocumentPath
                        sender.backcolor = ThemeColour_SelectedForecolour1
                        Label4.Text = IO.Path.GetFileName(RegisterDocumentPath)
                        SwitchPage(0)
                    Case Is = "Console"
                        ' Both console forms are shown together and neither is modal. Show on a
                        ' form that is already open just keeps it open.
                        IXSAVIO_AdvancedConsole.Show()
                        IXSAVIO_BasicConsole.Show()
                    Case Is = "Update"
                        ' Update is refused silently while an EEPROM read or write is pending: no
                        ' picture, no page change, and no colour change.
                        If ReadEEPROMRequest = True Or WriteEEPROMRequest = True Then Exit Select
                        ' The firmware screen is reset only when the diagnostic panel is hidden,
                        ' so opening Update while diagnostics are shown keeps that screen's
                        ' current state.
                        If ManagedPanel_Diagnostic.Visible = False Then ResetFirmwareScreen()
                        ' Clearing both image flags takes the form out of image mode. Branches
                        ' guarded by ReadAndWriteToIXSAVIOImage become available again, and Live
                        ' no longer stops at its first guard.
                        ReadAndWriteToIXSAVIOImage = False
                        IXSAVIOImageAvailable = False

                        sender.backcolor = ThemeColour_SelectedForecolour2
                        Panel_IOSelectorSub.Visible = False 'CloseTransmit to do this To make sure it stops

                        ConnectedRequest = False 'Disconnect if pressing the Port Options - Re-Connect if needs it later.
                        SwitchPage(8)
                End Select

            Case Is = "Clock"
                ' The highlight is set before the inner Select, so both Clock items colour the
                ' button even when their send fails or image mode blocks them.
                sender.backcolor = ThemeColour_SelectedForecolour2

                Select Case SubMenuName
                    Case Is = "System Time" 'Get Current State and display
                        If ReadAndWriteToIXSAVIOImage = False Then
                            ' Command 2 asks for 8 values at block address 0,0 instead of
                            ' splitting an EEPROM constant. On success the grid is emptied and
                            ' page 2 shown, so the grid holds no rows from the previous block.
                            If IXSAVIO_SendUSBRead(2, 80, 0, 0, 8) = True Then

                                Label_IOSelected.Text = "IXSAVIO System Time"

                                DataGridView_Setting.Rows.Clear()
                                DataGridView_Setting.Visible = True 'Make Visible
                                SwitchPage(2)

                            Else
                                PictureBox2.Image = My.Resources.Clock_Update_Fail
                                SwitchPage(7)
                            End If

                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                            Exit Select
                        End If

                    Case Is = "Sync Time" 'Get Current State and display
                        If ReadAndWriteToIXSAVIOImage = False Then
                            ' The date and time are sent by IXSAVIO_SendUSBDateTime. The result is
                            ' only logged and shown as an OK or fail picture on page 7; no grid is
                            ' involved.
                            If IXSAVIO_SendUSBDateTime() = True Then
                                WriteToConsole("System Requested Send System Time Sent OK", False)
                                PictureBox2.Image = My.Resources.Clock_Update_OK
                                SwitchPage(7)
                            Else
                                WriteToConsole("System Requested Send System Time Failed to Send", False)
                                PictureBox2.Image = My.Resources.Clock_Update_Fail
                                SwitchPage(7)
                            End If
                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                            Exit Select
                        End If
                End Select

            Case Is = "Schedule"

                Select Case SubMenuName
                    Case Is = "View"
                        sender.backcolor = ThemeColour_SelectedForecolour2
                        ' The address constant is split into two bytes. Int(A/256) is the high
                        ' byte and A minus 256 times that is the low byte; for example, A = 300
                        ' gives 1 and 44. Schedule View is not gated by
                        ' ReadAndWriteToIXSAVIOImage, unlike the Clock and Kapture device items.
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SCHEDULE / 256), EEPROM_SCHEDULE - Int(EEPROM_SCHEDULE / 256) * 256, 125) = True Then

                            SwitchPage(3) 'Get Page from Properties
                            WriteToConsole("System Requested Schedule Data sent OK", False)
                        Else
                            PictureBox2.Image = My.Resources.Schedule_Fail
                            SwitchPage(7)
                            WriteToConsole("System Requested Schedule Data Failed to Send", False)
                        End If
                    Case Is = "Set Defaults"
                        sender.backcolor = ThemeColour_SelectedForecolour2
                        'Load from Defaults, put into Main Setting List and Datagrid (Update)
                        Schedule_LoadDefault()
                        'Download to Kontrol (without check as same as before)
                        Button_DownloadSchedule_PreCheck_Click(Me, Nothing)
                    ' Import and Export run with no highlight and no image-mode or connection
                    ' guard.
                    Case Is = "Import"
                        ImportSchedule()
                    Case Is = "Export"
                        ExportSchedule()
                End Select

            Case Is = "Reminders"
                ' As with Clock, every Reminders item is highlighted up front, including Reset.
                sender.backcolor = ThemeColour_SelectedForecolour2

                Select Case SubMenuName
                    Case Is = "Reminder 1"
                        ' Reminders 1 to 5 differ only in the EEPROM constant and the title text.
                        ' Each reads 16 values and rebuilds the sub-selector from
                        ' IXSAVIO_ServiceReminders, so a change to one reminder block usually
                        ' needs the same change in all five.
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SERVICEREMINDERS1 / 256), EEPROM_SERVICEREMINDERS1 - Int(EEPROM_SERVICEREMINDERS1 / 256) * 256, 16) = True Then
                            WriteToConsole("Requesting Reminder 1 Settings Sent OK", False)
                            CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_ServiceReminders, ContentAlignment.MiddleLeft, True, "Select...")

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            Label_IOSelected.Text = "Reminder 1 Settings"

                            SwitchPage(2)
                        Else
                            WriteToConsole("Requesting Reminder 1 Settings Failed to Send", False)
                            PictureBox2.Image = My.Resources.Reminders_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Reminder 2"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SERVICEREMINDERS2 / 256), EEPROM_SERVICEREMINDERS2 - Int(EEPROM_SERVICEREMINDERS2 / 256) * 256, 16) = True Then
                            WriteToConsole("Requesting Reminder 2 Settings Sent OK", False)
                            CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_ServiceReminders, ContentAlignment.MiddleLeft, True, "Select...")

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            Label_IOSelected.Text = "Reminder 2 Settings"

                            SwitchPage(2)
                        Else
                            WriteToConsole("Requesting Reminder 2 Settings Failed to Send", False)
                            PictureBox2.Image = My.Resources.Reminders_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Reminder 3"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SERVICEREMINDERS3 / 256), EEPROM_SERVICEREMINDERS3 - Int(EEPROM_SERVICEREMINDERS3 / 256) * 256, 16) = True Then
                            WriteToConsole("Requesting Reminder 3 Settings Sent OK", False)

                            CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_ServiceReminders, ContentAlignment.MiddleLeft, True, "Select...")

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            Label_IOSelected.Text = "Reminder 3 Settings"
                            SwitchPage(2)
                        Else
                            WriteToConsole("Requesting Reminder 3 Settings Failed to Send", False)
                            PictureBox2.Image = My.Resources.Reminders_Fail
                            SwitchPage(7)
                        End If

                    Case Is = "Reminder 4"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SERVICEREMINDERS4 / 256), EEPROM_SERVICEREMINDERS4 - Int(EEPROM_SERVICEREMINDERS4 / 256) * 256, 16) = True Then
                            WriteToConsole("Requesting Reminder 4 Settings Sent OK", False)
                            CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_ServiceReminders, ContentAlignment.MiddleLeft, True, "Select...")

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            Label_IOSelected.Text = "Reminder 4 Settings"

                            SwitchPage(2)

                        Else
                            WriteToConsole("Requesting Reminder 4 Settings Failed to Send", False)
                            PictureBox2.Image = My.Resources.Reminders_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Reminder 5"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SERVICEREMINDERS5 / 256), EEPROM_SERVICEREMINDERS5 - Int(EEPROM_SERVICEREMINDERS5 / 256) * 256, 16) = True Then
                            WriteToConsole("Requesting Reminder 5 Settings Sent OK", False)
                            CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_ServiceReminders, ContentAlignment.MiddleLeft, True, "Select...")

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            Label_IOSelected.Text = "Reminder 5 Settings"
                            SwitchPage(2)
                        Else
                            WriteToConsole("Requesting Reminder 5 Settings Failed to Send", False)
                            PictureBox2.Image = My.Resources.Reminders_Fail
                            SwitchPage(7)
                        End If
                    ' Count > 0 is the only condition checked. Cell 2 of rows 2 and 3 is set to 0
                    ' in whatever block the grid currently holds, and the existing settings
                    ' download pre-check then sends it, receiving this handler's own e.
                    Case Is = "Reset"
                        If DataGridView_Setting.Rows.Count > 0 Then
                            ' Row and cell indexes are zero-based, so this edit needs at least
                            ' four rows and three columns in the grid.
                            DataGridView_Setting.Rows(2).Cells(2).Value = 0
                            DataGridView_Setting.Rows(3).Cells(2).Value = 0
                            Button_DownloadSettings_PreCheck_Click(Me, e)
                        Else
                            MsgBox("Select a Reminder to Reset")
                        End If
                End Select

            Case Is = "Kapture"

                Select Case SubMenuName
                    ' Connect wraps the send in Try because an exception from it would otherwise
                    ' leave this handler. Either kind of failure writes only to the Kapture count
                    ' label, with no page switch. The highlight is applied only when the send
                    ' succeeds.
                    Case Is = "Connect"
                        If ReadAndWriteToIXSAVIOImage = False Then
                            Try
                                If IXSAVIO_SendUSBRead(1, 86, 0, 0, 0) = True Then
                                    KaptureScreenConfigureForConnection()
                                    SwitchPage(4)
                                    sender.backcolor = ThemeColour_SelectedForecolour2
                                Else
                                    Label_KaptureCount.Text = "Failed To Send"
                                End If
                            Catch ex As Exception
                                Label_KaptureCount.Text = "Failed To Send"
                            End Try

                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                        End If
                    Case Is = "Download All"
                        If ReadAndWriteToIXSAVIOImage = False Then
                            Dim TitleText As String
                            TitleText = "Kapture Download from IXSAVIO"
                            ' Two confirmations come before anything is sent: the Yes/No warning
                            ' and then the save dialog. Declining either shows the plain Log
                            ' picture on page 7, while a failed send shows Log_Fail.
                            Dim Result As MsgBoxResult = MsgBox("A Full Download can take up 5 minutes, are you sure?", MsgBoxStyle.YesNo, TitleText)
                            If Result = MsgBoxResult.Yes Then
                                Dim SaveResult As DialogResult = SaveKaptureLog.ShowDialog()
                                If SaveResult = DialogResult.OK Then
                                    If IXSAVIO_SendUSBRead(1, 88, 0, 0, 0) = True Then
                                        sender.backcolor = ThemeColour_SelectedForecolour2
                                    Else
                                        PictureBox2.Image = My.Resources.Log_Fail
                                        SwitchPage(7)
                                    End If
                                Else
                                    PictureBox2.Image = My.Resources.Log
                                    SwitchPage(7)
                                End If
                            Else
                                PictureBox2.Image = My.Resources.Log
                                SwitchPage(7)
                            End If
                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                        End If
                    Case Is = "Erase"
                        If ReadAndWriteToIXSAVIOImage = False Then
                            ' Erase sends without asking for confirmation, and the "erased" box
                            ' appears once the send returns True.
                            If IXSAVIO_SendUSBRead(1, 83, 0, 0, 0) = True Then
                                MsgBox("Kapture Memory Erased")
                            Else
                                PictureBox2.Image = My.Resources.Log_Fail
                                SwitchPage(7)
                            End If
                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                            Exit Select
                        End If
                    Case Is = "Kapture Time"
                        ' Kapture Time reads 2 values and is not gated by image mode. On a failed
                        ' send it shows Not_Available rather than a fail picture.
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_LOGGINGTIME / 256), EEPROM_LOGGINGTIME - Int(EEPROM_LOGGINGTIME / 256) * 256, 2) = True Then
                            WriteToConsole("Requesting Kapture Logging Time Sent OK", False)

                            Label_IOSelected.Text = "Kapture Logging Time"

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2)
                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                        End If

                    Case Is = "Help"
                        Panel_IOSelectorSub.Visible = False 'CloseTransmit to do this To make sure it stops
                        AxAcroPDF1.src = KaptureHelpPath
                        sender.backcolor = ThemeColour_SelectedForecolour1
                        Label4.Text = IO.Path.GetFileName(KaptureHelpPath)
                        SwitchPage(0)
                End Select

            Case Is = "I/O"
                ' Every I/O item is highlighted before the inner Select, whatever the outcome.
                sender.backcolor = ThemeColour_SelectedForecolour2
                Select Case SubMenuName
                    Case Is = "Digital"
                        ' Streaming is stopped before anything else, so switching I/O pages never
                        ' leaves analogue transmission running.
                        Stop_TXAnalogues() 'Close Streaming if Open
                        Panel_IOSelectorSub.Visible = True

                        ' The title label doubles as a state marker. Clicking Digital again while
                        ' it is already showing keeps the current grid and sub-selector. Digital,
                        ' then Analogue, then Digital rebuilds each time, because Analogue
                        ' overwrote the label.
                        If Label_IOSelected.Text = "Digital Input Configuration Settings" Then Exit Select

                        Label_IOSelected.Text = "Digital Input Configuration Settings"

                        PictureBox2.Image = My.Resources.IO
                        SwitchPage(7)

                        Panel_IOSelectorSub.Visible = True

                        ' The digital page reads nothing from the device at this point. It lists
                        ' inputs in the sub-selector and empties the grid, leaving page 7 with the
                        ' I/O picture until an input is picked.
                        CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_DigitalList, ContentAlignment.MiddleLeft, True, "Select...")

                        DataGridView_Setting.Rows.Clear()
                        DataGridView_Setting.Visible = True 'Make Visible

                    Case Is = "Analogue"
                        Stop_TXAnalogues() 'Close Streaming if Open
                        Panel_IOSelectorSub.Visible = True

                        ' The same label guard as Digital, keyed to the analogue title.
                        If Label_IOSelected.Text = "Analogue Input Configuration Settings" Then Exit Select

                        Label_IOSelected.Text = "Analogue Input Configuration Settings"
                        PictureBox2.Image = My.Resources.IO

                        SwitchPage(7)

                        Panel_IOSelectorSub.Visible = True

                        CreateSideAppAccordiansSubOnly(Panel_IOSelectorSub, MainPanelBackColor, MainPanelBackColor, SubPanelBackColor, True, IXSAVIO_AnalogueList, ContentAlignment.MiddleLeft, True, "Select...")

                        DataGridView_Setting.Rows.Clear()
                        DataGridView_Setting.Visible = True 'Make Visible

                    Case Is = "Outputs"
                        Stop_TXAnalogues() 'Close Streaming if Open

                        ' Outputs, Relays, Valves, Manifold and Temperature share one pattern:
                        ' read one block (2, 2, 3, 18 and 8 values), hide the sub-selector, empty
                        ' the grid and show page 2. Only the address, length, log text and title
                        ' differ.
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_OUTPUTS / 256), EEPROM_OUTPUTS - Int(EEPROM_OUTPUTS / 256) * 256, 2) = True Then

                            WriteToConsole("Request for Output Setting Sent OK", False)

                            Label_IOSelected.Text = "General Output Configuration Settings"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2) 'Switch to the Page holding the DGV
                        Else
                            WriteToConsole("Request for Output Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.IO_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Relays"
                        Stop_TXAnalogues() 'Close Streaming if Open

                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_RELAYCONFIGURATION / 256), EEPROM_RELAYCONFIGURATION - Int(EEPROM_RELAYCONFIGURATION / 256) * 256, 2) = True Then

                            WriteToConsole("Request for Relay Setting Sent OK", False)

                            Label_IOSelected.Text = "Relay Configuration Settings"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2) 'Switch to the Page holding the DGV
                        Else
                            WriteToConsole("Request for Relay Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.IO_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Valves"
                        Stop_TXAnalogues() 'Close Streaming if Open

                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_VALVES / 256), EEPROM_VALVES - Int(EEPROM_VALVES / 256) * 256, 3) = True Then

                            WriteToConsole("Request for Valve Setting Sent OK", False)

                            Label_IOSelected.Text = "Motorised Valve Configuration Settings"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2) 'Switch to the Page holding the DGV
                        Else
                            WriteToConsole("Request for Valve Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.IO_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Manifold"
                        Stop_TXAnalogues() 'Close Streaming if Open

                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_MANIFOLD / 256), EEPROM_MANIFOLD - Int(EEPROM_MANIFOLD / 256) * 256, 18) = True Then

                            WriteToConsole("Request for Manifold Setting Sent OK", False)

                            Label_IOSelected.Text = "Manifold Configuration Settings"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2) 'Switch to the Page holding the DGV
                        Else
                            WriteToConsole("Request for VaManifoldlve Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.IO_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Temperature"
                        Stop_TXAnalogues() 'Close Streaming if Open

                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_TEMPERATURE / 256), EEPROM_TEMPERATURE - Int(EEPROM_TEMPERATURE / 256) * 256, 8) = True Then

                            WriteToConsole("Request for Temperature Setting Sent OK", False)

                            Label_IOSelected.Text = "Temperature Configuration Settings"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2) 'Switch to the Page holding the DGV
                        Else
                            WriteToConsole("Request for Temperature Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.IO_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Simulation"
                        ' Simulation is the one I/O item gated by image mode. Streaming is stopped
                        ' only on the refused path, because the simulation page is initialised
                        ' before page 6 is shown.
                        If ReadAndWriteToIXSAVIOImage = False Then
                            InitialiseSettingsPage()
                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector
                            SwitchPage(6)
                        Else
                            PictureBox2.Image = My.Resources.Not_Available_Simulation
                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector
                            Stop_TXAnalogues() 'Close Streaming if Open
                            SwitchPage(7)
                        End If
                End Select
            Case Is = "Comms"
                sender.backcolor = ThemeColour_SelectedForecolour2
                Select Case SubMenuName
                    Case Is = "View"

                        ' Comms reads 4 values but does not clear the grid's rows before showing
                        ' page 2, unlike the other block reads in this method.
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_MODBUS / 256), EEPROM_MODBUS - Int(EEPROM_MODBUS / 256) * 256, 4) = True Then
                            Label_IOSelected.Text = "Comms Settings"
                            DataGridView_Setting.Visible = True
                            WriteToConsole("Comms Request Sent OK", False)
                            SwitchPage(2) 'Get Page from Properties
                        Else
                            WriteToConsole("Comms Request Failed to Send", False)
                            PictureBox2.Image = My.Resources.Modbus_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Set Defaults"
                End Select

            Case Is = "Setup"
                sender.backcolor = ThemeColour_SelectedForecolour2
                Select Case SubMenuName
                    Case Is = "System"
                        ' System reads a single value, Security reads 15, Duty Timers reads 3, and
                        ' ICM 2.0 and Motor Drive read 10 each. All use the same two-byte address
                        ' split and the page 2 or page 7 outcome.
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SYSTEM / 256), EEPROM_SYSTEM - Int(EEPROM_SYSTEM / 256) * 256, 1) = True Then
                            WriteToConsole("Request for System Setting Sent OK", False)

                            Label_IOSelected.Text = "System Setup"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector


                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2)
                        Else
                            WriteToConsole("Request for System Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.Settings_Fail
                            SwitchPage(7)
                        End If

                    Case Is = "Security"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SECURITY / 256), EEPROM_SECURITY - Int(EEPROM_SECURITY / 256) * 256, 15) = True Then
                            WriteToConsole("Request for Security Setting Sent OK", False)

                            Label_IOSelected.Text = "Security Setup"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector


                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2)
                        Else
                            WriteToConsole("Request for Security Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.Settings_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Reset Keys"
                        ' The reset is only allowed when the advanced console's byte display flag
                        ' is on; otherwise just a refusal box appears. The 15 bytes written here
                        ' match the 15-value length that the Security item reads.
                        If IXSAVIO_AdvancedConsole.AdvancedConsoleShowBytes = True Then
                            SerialData_DataToWrite(0) = &H4
                            SerialData_DataToWrite(1) = &HD2
                            SerialData_DataToWrite(2) = &H16
                            SerialData_DataToWrite(3) = 46
                            SerialData_DataToWrite(4) = 16
                            SerialData_DataToWrite(5) = 50 'Not fixed (2)
                            SerialData_DataToWrite(6) = &H0
                            SerialData_DataToWrite(7) = &H0
                            SerialData_DataToWrite(8) = &H0
                            SerialData_DataToWrite(9) = &H0
                            SerialData_DataToWrite(10) = &H0
                            SerialData_DataToWrite(11) = &H2
                            SerialData_DataToWrite(12) = &H2
                            SerialData_DataToWrite(13) = &H2
                            SerialData_DataToWrite(14) = &H3

                            PictureBox2.Select()

                            'Send Back to Kontrol without Decrypting
                            If IXSAVIO_SendUSBWrite(0, 81, Int(EEPROM_SECURITY / 256), EEPROM_SECURITY - Int(EEPROM_SECURITY / 256) * 256, 15) = True Then
                                WriteToConsole("Configuration Data Sent OK", False)
                                MsgBox("Security Settings Reset To Factory Default", vbInformation, "IXSAVIO Passkey Reset")
                            Else
                                WriteToConsole("Configuration Data Failed to Send", False)
                                MsgBox("Security Settings Failed To Reset", vbInformation, "IXSAVIO Passkey Reset")
                            End If
                        Else
                            MsgBox("Invalid Application Rights", vbInformation, "IXSAVIO Passkey Reset")

                        End If

                    Case Is = "Factory Reset"
                        ' The same request and flag caching as the IXSAVIO Factory Reset, with
                        ' message boxes added to report the outcome.
                        If ReadAndWriteToIXSAVIOImage = False Then
                            If MsgBox("Perform Factory Reset?", MsgBoxStyle.OkCancel, "IXSAVIO Factory Reset") = vbOK Then
                                Dim ConnectedRequestCache As Boolean
                                ConnectedRequestCache = ConnectedRequest
                                ConnectedRequest = False

                                If IXSAVIO_SendUSBRead(3, 0, 0, 10, 0) = True Then
                                    WriteToConsole("System Reset Request Sent OK", False)
                                    MsgBox("IXSAVIO Settings Reset to Factory Default", vbInformation, "IXSAVIO Factory Reset")
                                Else
                                    WriteToConsole("System Reset Request Failed to Send", False)
                                    MsgBox("IXSAVIO Settings Failed to Reset", vbInformation, "IXSAVIO Factory Reset")
                                End If
                                ConnectedRequest = ConnectedRequestCache
                            End If
                        End If


                    Case Is = "Duty Timers"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_DUTYCLETIMERS / 256), EEPROM_DUTYCLETIMERS - Int(EEPROM_DUTYCLETIMERS / 256) * 256, 3) = True Then
                            WriteToConsole("Request for Duty Timers Setting Sent OK", False)

                            Label_IOSelected.Text = "Duty Timers Setup"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector


                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2)

                        Else
                            WriteToConsole("Request for Duty Timers Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.Settings_Fail
                            SwitchPage(7)
                        End If

                    Case Is = "ICM 2.0"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_PARTICLECOUNTER / 256), EEPROM_PARTICLECOUNTER - Int(EEPROM_PARTICLECOUNTER / 256) * 256, 10) = True Then
                            WriteToConsole("Request for ICM 2.0 Sent OK", False)

                            Label_IOSelected.Text = "ICM 2.0 Particle Counter"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2)
                        Else
                            WriteToConsole("Request for ICM 2.0 Settings Failed to Send", False)
                            PictureBox2.Image = My.Resources.Settings_Fail
                            SwitchPage(7)
                        End If
                    Case Is = "Motor Drive"
                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_DOSING / 256), EEPROM_DOSING - Int(EEPROM_DOSING / 256) * 256, 10) = True Then

                            WriteToConsole("Request for Motor Drive Settings Sent OK", False)

                            Label_IOSelected.Text = "Motor Drive/Dosing Setup"

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible

                            SwitchPage(2)
                        Else
                            WriteToConsole("Request for Motor Drive Settings Failed to Send", False)
                            PictureBox2.Image = My.Resources.Settings_Fail
                            SwitchPage(7)
                        End If
                End Select

            Case Is = "Information"
                sender.backcolor = ThemeColour_SelectedForecolour2
                Select Case SubMenuName
                    Case Is = "Timers"
                        If ReadAndWriteToIXSAVIOImage = False Then
                            ' Timers reads 6 values. It is gated by image mode, like Version
                            ' below.
                            If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_TIMERSINFO / 256), EEPROM_TIMERSINFO - Int(EEPROM_TIMERSINFO / 256) * 256, 6) = True Then
                                WriteToConsole("Request for System Timers Sent OK", False)

                                Label_IOSelected.Text = "System Timer Information"

                                ' The shared download button is relabelled for this page, and
                                ' Version sets it to "n/a". No branch in this method sets the text
                                ' back, so it keeps that label when other grid pages are opened
                                ' later.
                                Button_Download_PreCheck.Text = "Reset"

                                Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                                DataGridView_Setting.Rows.Clear()
                                DataGridView_Setting.Visible = True 'Make Visible

                                SwitchPage(2) 'Switch to the Page holding the DGV
                            Else
                                WriteToConsole("Request for System Timers Failed to Send", False)
                                PictureBox2.Image = My.Resources.Timer_Fail
                                SwitchPage(7)
                            End If


                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                            Exit Select

                        End If
                    Case Is = "Version"
                        If ReadAndWriteToIXSAVIOImage = False Then
                            ' Version uses command 5, with 40 in the last position where
                            ' the block reads pass a size per block.
                            If IXSAVIO_SendUSBRead(5, 80, 0, 0, 40) = True Then 'Special Command to Read Version String
                                WriteToConsole("Request for System Version Sent OK", False)
                                Label_IOSelected.Text = "System Version Information"

                                Button_Download_PreCheck.Text = "n/a"
                                Panel_IOSelectorSub.Visible = False 'Close Sub Selector
                                DataGridView_Setting.Rows.Clear()
                                DataGridView_Setting.Visible = True 'Make Visible

                                SwitchPage(2) 'Get Page from Properties 
                            Else 'No information as that page not read
                                Label_IOSelected.Text = "Not available"
                                Panel_IOSelectorSub.Visible = False 'Close Sub Selector
                                DataGridView_Setting.Rows.Clear()
                                DataGridView_Setting.Visible = False
                                SwitchPage(2) 'Get Page from Properties
                            End If


                        Else
                            PictureBox2.Image = My.Resources.Not_Available
                            SwitchPage(7)
                            Exit Select
                        End If
                End Select

            Case Is = "OEM Setup"
                sender.backcolor = ThemeColour_SelectedForecolour2
                Select Case SubMenuName
                    Case Is = "Passkey"
                        ' The title, hidden sub-selector and empty grid are set before the request
                        ' is sent. So on a failed send the title has already changed even though
                        ' page 7 is what shows. The success path repeats the panel and grid steps
                        ' before switching.
                        Label_IOSelected.Text = "OEM Passkey Settings"
                        Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                        DataGridView_Setting.Rows.Clear()
                        DataGridView_Setting.Visible = True 'Make Visible


                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_SECURITY_OEMPASSKEY / 256), EEPROM_SECURITY_OEMPASSKEY - Int(EEPROM_SECURITY_OEMPASSKEY / 256) * 256, 2) = True Then
                            WriteToConsole("Request for OEM Passkey Sent OK", False)

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible
                            SwitchPage(2)

                        Else
                            WriteToConsole("Request for  OEM Passkey Failed to Send", False)
                            PictureBox2.Image = My.Resources.OEM_Fail
                            SwitchPage(7)
                        End If

                    Case Is = "Splashscreen"
                        ' Splashscreen follows the same order as Passkey, reading 30 values from
                        ' the OEM block instead of 2 from the passkey address.
                        Label_IOSelected.Text = "OEM Splashscreen Settings"

                        Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                        DataGridView_Setting.Rows.Clear()
                        DataGridView_Setting.Visible = True 'Make Visible


                        If IXSAVIO_SendUSBRead(0, 80, Int(EEPROM_OEM / 256), EEPROM_OEM - Int(EEPROM_OEM / 256) * 256, 30) = True Then
                            WriteToConsole("Request for OEM Setting Sent OK", False)

                            Panel_IOSelectorSub.Visible = False 'Close Sub Selector

                            DataGridView_Setting.Rows.Clear()
                            DataGridView_Setting.Visible = True 'Make Visible
                            SwitchPage(2)

                        Else
                            WriteToConsole("Request for OEM Setting Failed to Send", False)
                            PictureBox2.Image = My.Resources.OEM_Fail
                            SwitchPage(7)
                        End If
                End Select
        End Select
        ' This line runs after every branch, including unmatched names and every Exit Select, so
        ' each click ends with focus on the picture box.
        PictureBox2.Select() 'So you dont see the cursor in the Program


    End Sub

#End Region

End Class
