' Handles the accordion sub-menu buttons and the ADC calculator pop-up for the main form.
' AccordianSubAppButtonClicked reads a section and an option from the clicked button's name. It
' then sends a live-menu USB command, starts a file action, requests a block of input settings
' over USB, or resets a reminder. When an edit starts in row 11 or 12 of an analogue input's
' settings grid, the pop-up opens with values from rows 8 to 10, and the main form is disabled
' until CloseADCPopUp runs. CloseADCPopUp copies the pop-up's rows into the calculator grid, runs
' the calculation and writes the result to the row saved in ADC_TargetIndex. That index must be
' set by the begin-edit handler before the pop-up is closed.
Imports System.Text.RegularExpressions

Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button clicked last. The next Digitals, Analogues or Reminders click sets its back colour
    ''' back to MainPanelBackColor, which removes the highlight from the earlier choice.
    ''' </summary>
    Private lastSelectedSubApp As Button

    ''' <summary>
    ''' The sender's Name must hold at least two text runs between a "&gt;" and the next "&lt;": the
    ''' first is the section, the second the option. For example "&lt;a&gt;Live&lt;b&gt;Enter
    ''' Menu&lt;c&gt;" gives "Live" and "Enter Menu". A name with fewer runs makes
    ''' ClickResultBeyondChevrons(1) throw.
    ''' </summary>
    Private Sub AccordianSubAppButtonClicked(sender As Object, e As EventArgs)
        Dim BeyondChevrons As Regex
        BeyondChevrons = New Regex("\>(.+?)\<")
        ' The name is read late-bound from an Object sender, so a sender with no Name property
        ' fails at run time rather than at compile time.
        Dim ClickResultBeyondChevrons = BeyondChevrons.Matches(sender.name)
        ' Only the first two matches are used. Any further runs in the name are ignored.
        Dim SectionName As String = ClickResultBeyondChevrons(0).Groups(1).Value
        Dim Option_selected As String = ClickResultBeyondChevrons(1).Groups(1).Value

        ' A section or option that matches no case does nothing here. The clicked button is still
        ' stored in lastSelectedSubApp and focus still moves below.
        Select Case SectionName
            Case "Live"
                Select Case Option_selected

                    Case "Enter Menu"
                        ' The ConnectedRequest flag is saved, held False for the length of the
                        ' send, and then restored to its earlier value, whether or not the send
                        ' succeeded.
                        Dim ConnectedRequestCache As Boolean = ConnectedRequest
                        ConnectedRequest = False
                        ' Enter Menu and Exit Menu send the same arguments except the fourth,
                        ' which is 1 here and 2 for Exit.
                        If IXSAVIO_SendUSBRead(3, 0, 0, 1, 0) = True Then
                            WriteToConsole("Process Enter Menu Press Sent OK", False)
                        Else
                            WriteToConsole("Process Enter Menu Failed to Send", False)
                        End If
                        ConnectedRequest = ConnectedRequestCache

                    Case "Exit Menu"
                        Dim ConnectedRequestCache As Boolean = ConnectedRequest
                        ConnectedRequest = False
                        If IXSAVIO_SendUSBRead(3, 0, 0, 2, 0) = True Then
                            WriteToConsole("Process Exit Menu Press Sent OK", False)
                        Else
                            WriteToConsole("Process Exit Menu Failed to Send", False)
                        End If
                        ConnectedRequest = ConnectedRequestCache

                End Select
            Case "File"
                Select Case Option_selected

                    Case "Create"
                        IXSAVIOCreateNewFile()

                    Case "Import"
                        'Import Saved Binary File and convert to human
                        IXSAVIO_ImportSetup()

                    Case "Export"
                        'Export File As PandID or Image
                        EK_ExportImageFile()

                    Case "Extract"
                        IXSAVIO_ExtractandSave()

                    Case "Program"
                        IXSAVIO_ProgramRequest()

                    Case "Close"
                        IXSAVIO_ProgramClose()

                End Select
            Case "Digitals"
                ' Clears the highlight on the previous selection. When nothing was selected yet, a
                ' throwaway Button fills the field, and it is replaced by the sender at the end of
                ' this method anyway.
                If IsNothing(lastSelectedSubApp) = False Then
                    'Return last page
                    lastSelectedSubApp.BackColor = MainPanelBackColor
                Else
                    lastSelectedSubApp = New Button
                End If

                ' A new settings request starts only when no EEPROM read or write is pending.
                ' While one is pending, the click only clears the old highlight and records the
                ' sender.
                If ReadEEPROMRequest = False And WriteEEPROMRequest = False Then
                    'Change the background colour of the selected
                    sender.backcolor = ThemeColour_SelectedForecolour3
                    Select Case Option_selected
                        Case "Digital 1"
                            ' The EEPROM address is split into a high byte and a low byte. For
                            ' example, address 291 gives Int(291/256) = 1 and 291 - 256 = 35.
                            ' Digital inputs ask for 14 bytes. A send that succeeds shows page 2,
                            ' and a failed send shows the fail image on page 7.
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_DIGITALINPUT1 / 256), EEPROM_DIGITALINPUT1 - Int(EEPROM_DIGITALINPUT1 / 256) * 256, 14) Then
                                WriteToConsole("Requesting DI1 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting DI1 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Digital 2"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_DIGITALINPUT2 / 256), EEPROM_DIGITALINPUT2 - Int(EEPROM_DIGITALINPUT2 / 256) * 256, 14) Then
                                WriteToConsole("Requesting DI2 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting DI2 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Digital 3"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_DIGITALINPUT3 / 256), EEPROM_DIGITALINPUT3 - Int(EEPROM_DIGITALINPUT3 / 256) * 256, 14) Then
                                WriteToConsole("Requesting DI3 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting DI3 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Digital 4"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_DIGITALINPUT4 / 256), EEPROM_DIGITALINPUT4 - Int(EEPROM_DIGITALINPUT4 / 256) * 256, 14) Then
                                WriteToConsole("Requesting DI4 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting DI4 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Digital 5"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_DIGITALINPUT5 / 256), EEPROM_DIGITALINPUT5 - Int(EEPROM_DIGITALINPUT5 / 256) * 256, 14) Then
                                WriteToConsole("Requesting DI5 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting DI5 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                    End Select
                End If

            Case "Analogues"
                If IsNothing(lastSelectedSubApp) = False Then
                    'Return last page
                    lastSelectedSubApp.BackColor = MainPanelBackColor
                Else
                    lastSelectedSubApp = New Button
                End If

                If ReadEEPROMRequest = False And WriteEEPROMRequest = False Then
                    'Change the background colour of the selected
                    sender.backcolor = ThemeColour_SelectedForecolour3
                    Select Case Option_selected
                        Case "Analogue 1"
                            ' Same byte split as the digital inputs, but each analogue input asks
                            ' for 30 bytes.
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_ANALOGUEINPUT1 / 256), EEPROM_ANALOGUEINPUT1 - Int(EEPROM_ANALOGUEINPUT1 / 256) * 256, 30) Then
                                WriteToConsole("Requesting AI1 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting AI1 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Analogue 2"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_ANALOGUEINPUT2 / 256), EEPROM_ANALOGUEINPUT2 - Int(EEPROM_ANALOGUEINPUT2 / 256) * 256, 30) Then
                                WriteToConsole("Requesting AI2 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting AI2 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Analogue 3"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_ANALOGUEINPUT3 / 256), EEPROM_ANALOGUEINPUT3 - Int(EEPROM_ANALOGUEINPUT3 / 256) * 256, 30) Then
                                WriteToConsole("Requesting AI3 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting AI3 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Analogue 4"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_ANALOGUEINPUT4 / 256), EEPROM_ANALOGUEINPUT4 - Int(EEPROM_ANALOGUEINPUT4 / 256) * 256, 30) Then
                                WriteToConsole("Requesting AI4 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting AI4 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Analogue 5"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_ANALOGUEINPUT5 / 256), EEPROM_ANALOGUEINPUT5 - Int(EEPROM_ANALOGUEINPUT5 / 256) * 256, 30) Then
                                WriteToConsole("Requesting AI5 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting AI5 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                        Case "Analogue 6"
                            If IXSAVIO_SendUSBRead(0, &H50, Int(EEPROM_ANALOGUEINPUT6 / 256), EEPROM_ANALOGUEINPUT6 - Int(EEPROM_ANALOGUEINPUT6 / 256) * 256, 30) Then
                                WriteToConsole("Requesting AI6 Settings Sent OK", False)
                                SwitchPage(2)
                            Else
                                WriteToConsole("Requesting AI6 Settings Failed to Send", False)
                                PictureBox2.Image = My.Resources.IO_Fail
                                SwitchPage(7)
                            End If
                    End Select
                End If

            Case "Reminders"
                If IsNothing(lastSelectedSubApp) = False Then
                    'Return last page
                    lastSelectedSubApp.BackColor = MainPanelBackColor
                Else
                    lastSelectedSubApp = New Button
                End If
                ' Unlike Digitals and Analogues, the Reminders section never highlights the
                ' clicked button.
                If ReadEEPROMRequest = False And WriteEEPROMRequest = False Then
                    Select Case Option_selected
                        Case "Reset"
                            'Allow User to Select a pump and reset a specific product
                            If DataGridView_Setting.Rows.Count > 0 Then
                                ' The value column of rows 2 and 3 is zeroed. The download
                                ' pre-check handler then runs as if its own button had been
                                ' clicked, with this form as sender.
                                DataGridView_Setting.Rows(2).Cells(2).Value = 0
                                DataGridView_Setting.Rows(3).Cells(2).Value = 0
                                Button_DownloadSettings_PreCheck_Click(Me, e)
                            Else
                                MsgBox("Select a Reminder to Reset")
                            End If
                    End Select
                End If
        End Select
        ' Stored for every section, so the next Digitals, Analogues or Reminders click resets this
        ' button's colour.
        lastSelectedSubApp = sender 'set last pressed button

        ' Moves focus off the clicked button and onto PictureBox2.
        PictureBox2.Select()
    End Sub

    ''' <summary>
    ''' Empties and hides the app sub-menu and its border, then hides the IO selector panel.
    ''' </summary>
    Private Sub CloseSubMenu(sender As Object, e As EventArgs)
        CloseSubMenuAccordians(PanelSubMenuApp, PanelSubMenuBorder)

        Panel_IOSelectorSub.Hide() 'Close All IO MMI elements
    End Sub

    Private Sub CloseSubMenuAccordians(Submenu As Panel, BorderPanel As Panel)

        ' Removes every child control, so the panel is empty the next time it is filled.
        Submenu.Controls.Clear()
        Submenu.Visible = False
        BorderPanel.Visible = False


    End Sub

    ''' <summary>
    ''' Builds the calculator grid's five rows: 0 mode, 1 max, 2 min, 3 target, and 4 the read-only
    ''' ADC result. The Rows.Count guard makes repeat calls harmless. CloseADCPopUp calls this
    ''' method each time and relies on these row positions.
    ''' </summary>
    Private Sub CreateADCCalculatorDGV()
        'Create a DGV
        'Create Rows and Columns
        'Change as necessary

        If DataGridView_ADC.Rows.Count = 0 Then
            Settings_ADC_DGVRowPopulate(DataGridView_ADC, "Input Mode", Dropdown_InputType(0), "Select type", Dropdown_InputType, True)
            Settings_ADC_DGVRowPopulate(DataGridView_ADC, "Max Value (Real)", "0.0", "Enter Maximum Value from Sensor", Dropdown_Blank, False)
            Settings_ADC_DGVRowPopulate(DataGridView_ADC, "Min Value (Real)", "0.0", "Enter Minimum Value from Sensor", Dropdown_Blank, False)
            Settings_ADC_DGVRowPopulate(DataGridView_ADC, "Target Value (Real)", "0.0", "Enter Target Warning or Fault Value", Dropdown_Blank, False)
            Settings_ADC_DGVRowPopulate(DataGridView_ADC, "ADC Value", "", "The Calculated ADC value to enter in I/O Settings", Dropdown_Blank, False, True)

        End If
    End Sub

    ''' <summary>
    ''' Formats the pop-up's grid and buttons, then clears and refills its rows on every call, so
    ''' earlier values never carry over. InputMode indexes Dropdown_InputType directly, so a value
    ''' past the end of that array throws.
    ''' </summary>
    Private Sub CreateADCPopUp(InputMode As UInt16, MaxValue As Decimal, MinValue As Decimal, TargetValue As Decimal)

        'Create a Popup Form to type the fields from the DGV
        'Create a DGV (use High level Function)
        'Pass values from form
        'Pass Units
        'Dynamic
        'Read only if not Analogues Type (Index 2 = AI Value)
        'Change the Target Index ConfigForIXSAVIO
        'When pressing ok refresh the value

        FormatDatagrid(ADCCalculatorPopup.DataGridView_ADC)
        FormatButton_StandardFormattingOfDockedButton(ADCCalculatorPopup.Button_Cancel)
        FormatButton_StandardFormattingOfDockedButton(ADCCalculatorPopup.Button_OK)

        'Wipe the DGV
        'Populate with latest values
        ADCCalculatorPopup.DataGridView_ADC.Rows.Clear()

        'Create Rows and Columns
        'Change as necessary


        Settings_ADCPopUp_DGVRowPopulate(ADCCalculatorPopup.DataGridView_ADC, "Input Mode", Dropdown_InputType(InputMode), Dropdown_InputType, True, True)
        Settings_ADCPopUp_DGVRowPopulate(ADCCalculatorPopup.DataGridView_ADC, "Max Value (Real)", MaxValue.ToString, Dropdown_Blank, False, True)
        Settings_ADCPopUp_DGVRowPopulate(ADCCalculatorPopup.DataGridView_ADC, "Min Value (Real)", MinValue.ToString, Dropdown_Blank, False, True)
        ' Target is the only row passed False for read-only, so it is the only value the user can
        ' change in the pop-up. The other rows show the values read from the settings grid.
        Settings_ADCPopUp_DGVRowPopulate(ADCCalculatorPopup.DataGridView_ADC, "Target Value (Real)", TargetValue.ToString, Dropdown_Blank, False, False)
        Settings_ADCPopUp_DGVRowPopulate(ADCCalculatorPopup.DataGridView_ADC, "ADC Value", "", Dropdown_Blank, False, True)

    End Sub

    ''' <summary>
    ''' Appends one row with three columns: the setting name, the value and the tooltip text. The
    ''' value cell's Tag records its kind: "Value" for a plain cell, or the option list for a combo
    ''' cell.
    ''' </summary>
    Private Sub Settings_ADC_DGVRowPopulate(DatagridViewName As DataGridView, Cell1Value As String, Cell2Value As String, Cell3Value As String, ListOfOptions() As String, Optional CellValueIsCombo As Boolean = False, Optional CellIsReadOnly As Boolean = False)
        DatagridViewName.Rows.Add()
        ' Count is at least 1 straight after Rows.Add, so the guard below always passes and the
        ' new row is at Count - 1.
        Dim LengthOfcurrentDGV = DatagridViewName.Rows.Count

        If LengthOfcurrentDGV > 0 Then
            Dim EditableComboBox As DataGridViewComboBoxCell

            DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(0).Value = Cell1Value ' The name of the setting
            DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(2).Value = Cell3Value 'The tooltip info
            If CellValueIsCombo = False Then
                'The Actual Value Edit column
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Value = Cell2Value 'The Value
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Tag = "Value"
            Else
                EditableComboBox = New DataGridViewComboBoxCell
                For j = 0 To ListOfOptions.Count - 1 Step 1
                    EditableComboBox.Items.Add(ListOfOptions(j))
                Next
                ' The new combo cell replaces the row's value cell before its value is set.
                ' Cell2Value should be one of the items just added.
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1) = EditableComboBox
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Value = Cell2Value 'The Value
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Tag = ""
                For j = 0 To ListOfOptions.Count - 1 Step 1
                    ' Tag starts as an empty string, and each option is added with a comma after
                    ' it. Options {"A","B"} give "A,B,", and that trailing comma leaves an empty
                    ' last element when the text is split.
                    DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Tag += ListOfOptions(j) & ","
                Next
            End If
        End If

        ' Only the value cell is made read-only. The name and tooltip cells keep the grid's own
        ' setting.
        If CellIsReadOnly Then
            DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).ReadOnly = True
        End If

    End Sub

    ''' <summary>
    ''' Same as Settings_ADC_DGVRowPopulate, but it fills only the name and value columns, which is
    ''' the layout the pop-up's grid uses.
    ''' </summary>
    Private Sub Settings_ADCPopUp_DGVRowPopulate(DatagridViewName As DataGridView, Cell1Value As String, Cell2Value As String, ListOfOptions() As String, Optional CellValueIsCombo As Boolean = False, Optional CellIsReadOnly As Boolean = False)
        DatagridViewName.Rows.Add()
        Dim LengthOfcurrentDGV = DatagridViewName.Rows.Count

        If LengthOfcurrentDGV > 0 Then
            Dim EditableComboBox As DataGridViewComboBoxCell

            DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(0).Value = Cell1Value ' The name of the setting
            If CellValueIsCombo = False Then
                'The Actual Value Edit column
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Value = Cell2Value 'The Value
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Tag = "Value"
            Else
                EditableComboBox = New DataGridViewComboBoxCell
                For j = 0 To ListOfOptions.Count - 1 Step 1
                    EditableComboBox.Items.Add(ListOfOptions(j))
                Next
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1) = EditableComboBox
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Value = Cell2Value 'The Value
                DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Tag = ""
                For j = 0 To ListOfOptions.Count - 1 Step 1
                    DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).Tag += ListOfOptions(j) & ","
                Next
            End If
        End If

        If CellIsReadOnly Then
            DatagridViewName.Rows(LengthOfcurrentDGV - 1).Cells(1).ReadOnly = True
        End If

    End Sub

    ''' <summary>
    ''' Closes the calculator pop-up and gives the main window back. OK first works the ADC value out
    ''' from the pop-up's rows with the calculator page's own grid and formula, and puts it in the
    ''' row that opened the pop-up.
    ''' </summary>
    Friend Sub CloseADCPopUp(Accepted As Boolean)
        If Accepted Then
            ' Makes sure the calculator grid has its rows before they are written to. Rows 0 to 3
            ' take the pop-up's mode, max, min and target values.
            CreateADCCalculatorDGV()
            For Row As Integer = 0 To 3
                DataGridView_ADC.Rows(Row).Cells(1).Value = ADCCalculatorPopup.DataGridView_ADC.Rows(Row).Cells(1).Value
            Next
            ' The calculate handler reads those four rows and leaves its result in row 4, which is
            ' copied out below.
            Button_ADCCalculate_Click(Me, EventArgs.Empty)
            ' Discards the edit still open in the settings cell whose begin-edit opened the
            ' pop-up, before the computed value is written into that row.
            DataGridView_Setting.CancelEdit()
            ' Writes to the row recorded by the begin-edit handler, which is 11 or 12, in column 2
            ' of the settings grid.
            DataGridView_Setting.Rows(ADC_TargetIndex).Cells(2).Value = DataGridView_ADC.Rows(4).Cells(1).Value
        End If
        ' OK and Cancel both close the pop-up and re-enable this form. This is the only place that
        ' undoes the disabling done when the pop-up opened.
        ADCCalculatorPopup.Close()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Settings grid row that opened the pop-up. It is set only in the begin-edit handler, to 11 or
    ''' 12, and read by CloseADCPopUp.
    ''' </summary>
    Public ADC_TargetIndex As UInt16


    ''' <summary>
    ''' Runs at the start of every edit in the settings grid. It acts only when row 0's first cell
    ''' contains the decimal text of one of the six analogue input addresses.
    ''' </summary>
    Private Sub DataGridView_Setting_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView_Setting.CellBeginEdit


        Dim str As String
        Dim strArray() As String
        Dim DecodedValue As UInt16


        If DataGridView_Setting.Rows(0).Cells(0).Value.ToString.Contains(CStr(EEPROM_ANALOGUEINPUT1)) Or _
                DataGridView_Setting.Rows(0).Cells(0).Value.ToString.Contains(CStr(EEPROM_ANALOGUEINPUT2)) Or _
                DataGridView_Setting.Rows(0).Cells(0).Value.ToString.Contains(CStr(EEPROM_ANALOGUEINPUT3)) Or _
                DataGridView_Setting.Rows(0).Cells(0).Value.ToString.Contains(CStr(EEPROM_ANALOGUEINPUT4)) Or _
                DataGridView_Setting.Rows(0).Cells(0).Value.ToString.Contains(CStr(EEPROM_ANALOGUEINPUT5)) Or _
                DataGridView_Setting.Rows(0).Cells(0).Value.ToString.Contains(CStr(EEPROM_ANALOGUEINPUT6)) Then
            'is an Analogue setting


            '11  'Index 11: AI Input Mode
            '12  'Index 12: AI Input Value (ADC)
            If e.RowIndex = 11 Or e.RowIndex = 12 Then
                ' Saved so that CloseADCPopUp can write the calculated value back into the same
                ' row.
                ADC_TargetIndex = e.RowIndex

                'IF INDEX 11: Prepare The ADC Input Mode
                str = DataGridView_Setting.Rows(8).Cells(2).Tag.ToString
                ' Row 8's Tag holds the comma-joined option list, so the split ends with an empty
                ' element. The loop stops at Length - 2 to skip it.
                strArray = str.Split(New Char() {","c})
                For j = 0 To strArray.Length - 2 Step 1
                    If strArray(j) = DataGridView_Setting.Rows(8).Cells(2).Value Then
                        ' Finds the position of the row 8 value in the list. Tag "A,B,C," with
                        ' value "B" gives j = 1. A value with no match leaves DecodedValue at 0,
                        ' the first option.
                        DecodedValue = j 'x
                    End If
                Next


                Dim MaxValue As Decimal
                Dim MinValue As Decimal
                Dim TargetValue As Decimal

                Try
                    ' The cell value is converted to Decimal late-bound. Blank or non-numeric text
                    ' throws and falls back to 0, so the pop-up still opens.
                    MaxValue = DataGridView_Setting.Rows(9).Cells(2).Value


                Catch ex As Exception
                    MaxValue = 0.0

                End Try

                Try
                    MinValue = DataGridView_Setting.Rows(10).Cells(2).Value


                Catch ex As Exception
                    MinValue = 0.0

                End Try

                Try
                    ' The target always starts at 0 and cannot throw, because it is not read from
                    ' the grid. The user enters it in the pop-up.
                    TargetValue = 0.0


                Catch ex As Exception
                    TargetValue = 0.0

                End Try


                CreateADCPopUp(DecodedValue, MaxValue, MinValue, TargetValue)
                ' Show is not modal, so this handler returns at once. Making the pop-up TopMost
                ' and disabling the main form leaves the pop-up as the only place to act until
                ' CloseADCPopUp runs.
                ADCCalculatorPopup.Show()
                ADCCalculatorPopup.TopMost = True
                Me.Enabled = False
            End If
        End If

    End Sub
End Class
