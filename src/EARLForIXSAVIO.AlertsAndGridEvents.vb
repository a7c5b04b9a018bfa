' Builds four hidden, colour-coded alert strips along the top of the form and keeps references to
' them so they can be shown, hidden or relabelled later. It also handles the schedule, settings
' and ADC grids: it checks run-rota and time cells, swaps Low/High and Warning/Trip wording in the
' settings labels, computes an ADC step value, and marks one row per grid through its Tag. When
' ScheduleFromDevice is true, bad schedule values are still corrected but no message box is shown.
' When ReadAnaloguesFromDevice is true, no relabelling is done. Incoming serial bytes are appended
' to a 256-slot circular buffer indexed by SerialInLength.
Option Explicit On

Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Next write position in SerialInBytes; it stays within 0 to 255 and wraps back to 0 after
    ''' slot 255 is filled.
    ''' </summary>
    Private SerialInLength As Integer

    ''' <summary>
    ''' These fields stay Nothing until Setup_Monitoring_Alert runs; they let other code in the
    ''' class toggle Visible and change the text afterwards.
    ''' </summary>
    Private Monitoring_Panel_Indicator As Panel
    Private Monitoring_Panel_Label As Label

    ''' <summary>
    ''' The icon reference is kept as well as the label, so the image can be changed along with the
    ''' text.
    ''' </summary>
    Private IXSAVIOReadWrite_Panel_Indicator As Panel
    Private IXSAVIOReadWrite_Panel_Label As Label
    Private IXSAVIOReadWrite_Picturebox As PictureBox

    ''' <summary>
    ''' Only the panels are kept for these two strips, so their text stays as set in their Setup
    ''' methods.
    ''' </summary>
    Private Simulation_Panel_Indicator As Panel
    Private Firmware_Upload_Panel_Indicator As Panel

#End Region

    ''' <summary>
    ''' Builds a hidden red strip, 25 pixels high, docked to the top, with a white label filling it;
    ''' showing the strip is left to other code through Visible.
    ''' </summary>
    Private Sub Setup_Monitoring_Alert()
        Dim Monitoring_Panel_Background As New Panel With {
            .Height = 25,
            .BackColor = Color.Red,
            .Dock = DockStyle.Top,
            .Padding = New Padding(3, 3, 3, 3),
            .Visible = False
        }

        Dim Monitoring_Panel_Description As New Label With {
            .AutoSize = False,
            .Dock = DockStyle.Fill,
            .BackColor = Color.Red,
            .ForeColor = Color.White,
            .Text = "IXSAVIO Panel not connected",
            .Font = New Font("Krona One", 8),
            .TextAlign = ContentAlignment.MiddleLeft,
            .Margin = New Padding(3, 0, 3, 0)
        }

        Monitoring_Panel_Background.Controls.Add(Monitoring_Panel_Description)
        ' Each strip is added straight to the form with Dock Top, so the order in which the Setup
        ' methods run decides how the strips stack when several are visible at once.
        Controls.Add(Monitoring_Panel_Background)

        Monitoring_Panel_Indicator = Monitoring_Panel_Background
        Monitoring_Panel_Label = Monitoring_Panel_Description
    End Sub


    ''' <summary>
    ''' Builds the hidden blue read/write strip; unlike the monitoring strip, it carries a 25-pixel
    ''' icon docked to the left of the label.
    ''' </summary>
    Private Sub Setup_EEPROM_ReadWriteAlert()
        Dim IXSAVIOReadWrite_Panel_Background As New Panel With {
            .Height = 25,
            .BackColor = Color.Blue,
            .Dock = DockStyle.Top,
            .Padding = New Padding(3, 3, 3, 3),
            .Visible = False
        }

        Dim IXSAVIOReadWrite_Label As New Label With {
            .AutoSize = False,
            .Dock = DockStyle.Fill,
            .BackColor = Color.Blue,
            .ForeColor = Color.White,
            .Text = "Performing IXSAVIO Setup Read/Write",
            .Font = New Font("Krona One", 8),
            .TextAlign = ContentAlignment.MiddleLeft,
            .Margin = New Padding(3, 0, 3, 0)
        }

        ' The Fill label goes into the panel before the Left icon. Fill must be laid out after the
        ' other docked controls, and the earlier-added control is laid out later. Adding them the
        ' other way round would let the label take the whole strip under the icon.
        IXSAVIOReadWrite_Panel_Background.Controls.Add(IXSAVIOReadWrite_Label)

        Dim IXSAVIOReadWrite_Icon As New PictureBox With {
            .Dock = DockStyle.Left,
            .Image = My.Resources.Resources.disk,
            .Width = 25,
            .SizeMode = PictureBoxSizeMode.Zoom
        }
        IXSAVIOReadWrite_Panel_Background.Controls.Add(IXSAVIOReadWrite_Icon)

        Controls.Add(IXSAVIOReadWrite_Panel_Background)

        IXSAVIOReadWrite_Panel_Indicator = IXSAVIOReadWrite_Panel_Background
        IXSAVIOReadWrite_Panel_Label = IXSAVIOReadWrite_Label
        IXSAVIOReadWrite_Picturebox = IXSAVIOReadWrite_Icon
    End Sub

    ''' <summary>
    ''' Builds the hidden green strip that marks I/O simulation mode; its text is fixed, so only the
    ''' panel is stored.
    ''' </summary>
    Private Sub Setup_SimulationMode_Alert()
        Dim Simulation_Panel_Background As New Panel With {
            .Height = 25,
            .BackColor = Color.Green,
            .Dock = DockStyle.Top,
            .Padding = New Padding(3, 3, 3, 3),
            .Visible = False
        }

        Dim Simulation_Panel_Description As New Label With {
            .AutoSize = False,
            .Dock = DockStyle.Fill,
            .BackColor = Color.Green,
            .ForeColor = Color.White,
            .Text = "I/O Simulation Mode Active",
            .Font = New Font("Krona One", 8),
            .TextAlign = ContentAlignment.MiddleLeft,
            .Margin = New Padding(3, 0, 3, 0)
        }

        Simulation_Panel_Background.Controls.Add(Simulation_Panel_Description)

        Controls.Add(Simulation_Panel_Background)

        Simulation_Panel_Indicator = Simulation_Panel_Background
    End Sub

    ''' <summary>
    ''' Builds the hidden blue firmware strip. It uses the same colour and layout as the read/write
    ''' strip and differs only in its text and icon.
    ''' </summary>
    Private Sub Setup_Firmware_Loading_Alert()
        Dim Firmware_Upload_Panel_Background As New Panel With {
            .Height = 25,
            .BackColor = Color.Blue,
            .Dock = DockStyle.Top,
            .Padding = New Padding(3, 3, 3, 3),
            .Visible = False
        }

        Dim Firmware_Update_Label As New Label With {
            .AutoSize = False,
            .Dock = DockStyle.Fill,
            .BackColor = Color.Blue,
            .ForeColor = Color.White,
            .Text = "Firmware Update",
            .Font = New Font("Krona One", 8),
            .TextAlign = ContentAlignment.MiddleLeft,
            .Margin = New Padding(3, 0, 3, 0)
        }

        Firmware_Upload_Panel_Background.Controls.Add(Firmware_Update_Label)

        Dim Firmware_Upload_Icon As New PictureBox With {
            .Dock = DockStyle.Left,
            .Image = My.Resources.Resources.Chip,
            .Width = 25,
            .SizeMode = PictureBoxSizeMode.Zoom
        }
        Firmware_Upload_Panel_Background.Controls.Add(Firmware_Upload_Icon)

        Controls.Add(Firmware_Upload_Panel_Background)

        Firmware_Upload_Panel_Indicator = Firmware_Upload_Panel_Background

    End Sub

#Region "Datagrid Controls"

    ''' <summary>
    ''' Column 1 holds the run rota, column 2 the start time and column 3 the run time. Several
    ''' assignments below change cells in the same grid and so can raise this handler again for the
    ''' edited cell.
    ''' </summary>
    Private Sub DataGridView_Schedule_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView_Schedule.CellValueChanged
        ' Events on header cells have index -1 and are ignored.
        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            If e.ColumnIndex = 1 Then
                ' Exactly these twelve rota strings are accepted; any other text, including an
                ' empty cell, is replaced by Off.
                Dim ValidInputList As String() =
                    {"Off", "M------", "-T-----", "--W----", "---T---", "----F--", "-----S-", "------S",
                     "MTWTF--", "-----SS", "MTWTFSS", "M-W-F--"}
                Dim InputValid As Boolean = False

                For i As Integer = 0 To ValidInputList.Length - 1
                    ' This is a late-bound Object-to-String comparison, so a Nothing cell compares
                    ' as an empty string and matches no entry.
                    If DataGridView_Schedule.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ValidInputList(i) Then InputValid = True
                Next

                If Not InputValid Then
                    ' Writing Off raises CellValueChanged again; that second pass finds a valid
                    ' value and takes the Off branch below.
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "Off"
                    If Not ScheduleFromDevice Then MsgBox("Invalid Run Rota" & Environment.NewLine & "Format must be 7 characters using either M,T,W,F,S and -" & Environment.NewLine & "or Off for disabled")
                End If

                ' An Off row has its time cells cleared and locked. Any other rota unlocks them
                ' and makes sure both hold a time.
                If DataGridView_Schedule.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "Off" Then
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(2).Value = ""
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(3).Value = ""
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(2).ReadOnly = True
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(3).ReadOnly = True
                Else
                    ' If either time is blank, both are reset. For example, changing a row from
                    ' Off to MTWTF-- gives a start of 08:00 and a run time of 08:00.
                    If DataGridView_Schedule.Rows(e.RowIndex).Cells(2).Value = "" Or
                       DataGridView_Schedule.Rows(e.RowIndex).Cells(3).Value = "" Then
                        DataGridView_Schedule.Rows(e.RowIndex).Cells(2).Value = "08:00"
                        DataGridView_Schedule.Rows(e.RowIndex).Cells(3).Value = "08:00"
                    End If
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(2).ReadOnly = False
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(3).ReadOnly = False
                End If


            ElseIf e.ColumnIndex = 2 Then 'Sanitise time period input
                ' Start-time edits are normalised by CheckStringAsTimeField, so "7" becomes
                ' "07:00" and "9.30" becomes "09:30". Input that cannot be read becomes 00:00. If
                ' the cell cannot be cast to a string, 08:00 is used instead.
                Dim TestStr As String
                Try
                    TestStr = CType(DataGridView_Schedule.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String)
                Catch ex As Exception
                    TestStr = "08:00"
                End Try
                ' While the rota is Off, any typed time is wiped rather than validated, so
                ' disabled rows stay blank.
                If DataGridView_Schedule.Rows(e.RowIndex).Cells(1).Value <> "Off" Then
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(e.ColumnIndex).Value =
                        CheckStringAsTimeField("Start Time", TestStr, "00:00")
                Else
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(2).Value = ""
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(3).Value = ""
                End If
            ElseIf e.ColumnIndex = 3 Then 'Sanitise time period lengths
                ' Run-time edits follow the same rules as the start time, with a different title
                ' on the error message.
                Dim TestStr As String
                Try
                    TestStr = CType(DataGridView_Schedule.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String)
                Catch ex As Exception
                    TestStr = "08:00"
                End Try
                If DataGridView_Schedule.Rows(e.RowIndex).Cells(1).Value <> "Off" Then
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(e.ColumnIndex).Value =
                        CheckStringAsTimeField("Run Time", TestStr, "00:00")
                Else
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(2).Value = ""
                    DataGridView_Schedule.Rows(e.RowIndex).Cells(3).Value = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits column 1 edits at once, so CellValueChanged runs its rota check as soon as the value
    ''' changes, not when the cell loses focus.
    ''' </summary>
    Private Sub DataGridView_Monitor_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        DataGridView_Schedule.CurrentCellDirtyStateChanged
        If DataGridView_Schedule.CurrentCell.ColumnIndex = 1 Then
            If DataGridView_Schedule.IsCurrentCellDirty Then
                DataGridView_Schedule.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click on a row highlights it. A header click passes RowIndex -1, which clears the
    ''' highlighting on every row.
    ''' </summary>
    Private Sub DataGridView_Monitor_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _
        DataGridView_Schedule.CellClick
        HighlightDatagridAtRow(DataGridView_Schedule, e.RowIndex)
    End Sub

    Private Sub DataGridView_ADC_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _
        DataGridView_ADC.CellClick
        HighlightDatagridAtRow(DataGridView_ADC, e.RowIndex)
    End Sub

    ''' <summary>
    ''' Any edit in the row whose column 1 reads "Low/High Overide" is committed at once, so the
    ''' relabelling in CellValueChanged runs immediately.
    ''' </summary>
    Private Sub DataGridView_Settings_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles DataGridView_Setting.CurrentCellDirtyStateChanged
        Dim cellColumn As Integer = DataGridView_Setting.CurrentCell.ColumnIndex
        Dim cellRow As Integer = DataGridView_Setting.CurrentCell.RowIndex
        If DataGridView_Setting.Rows(cellRow).Cells(1).Value = "Low/High Overide" Then
            If DataGridView_Setting.IsCurrentCellDirty Then
                DataGridView_Setting.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A change in the override row rewrites the column 1 labels of every other row. A Disabled
    ''' value in column 2 turns Low/High into Warning/Trip; any other value turns them back.
    ''' </summary>
    Private Sub DataGridView_Settings_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) _
        Handles DataGridView_Setting.CellValueChanged
        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            If DataGridView_Setting.Rows(e.RowIndex).Cells(1).Value = "Low/High Overide" Then
                ' Skipped while ReadAnaloguesFromDevice is true, so labels loaded from the device
                ' are not rewritten during the load.
                If ReadAnaloguesFromDevice = False Then
                    If DataGridView_Setting.Rows(e.RowIndex).Cells(2).Value = "Disabled" Then
                        ' Example: with Disabled selected, "Low Level" becomes "Warning Level" and
                        ' "High Level" becomes "Trip Level".
                        For i As Integer = 0 To DataGridView_Setting.Rows.Count - 1
                            ' The override row itself is skipped. Its text contains both Low and
                            ' High and must stay exactly "Low/High Overide", because the checks on
                            ' it compare that exact text.
                            If i <> e.RowIndex Then
                                Dim RowText As String = Convert.ToString(DataGridView_Setting.Rows(i).Cells(1).Value)
                                ' Low is tested before High, so a label holding both words only
                                ' gets Low replaced. Replace changes every occurrence of the word.
                                If RowText.Contains("Low") Then
                                    ' Writing another row's label raises CellValueChanged for that
                                    ' row. That row does not hold the override text, so the nested
                                    ' call stops at the check above.
                                    DataGridView_Setting.Rows(i).Cells(1).Value = RowText.Replace("Low", "Warning")
                                ElseIf RowText.Contains("High") Then
                                    DataGridView_Setting.Rows(i).Cells(1).Value = RowText.Replace("High", "Trip")
                                End If
                            End If
                        Next
                    Else
                        ' Any value other than Disabled, including an empty one, reverses the
                        ' wording back to Low and High.
                        For i As Integer = 0 To DataGridView_Setting.Rows.Count - 1
                            If i <> e.RowIndex Then
                                Dim ROWText As String = Convert.ToString(DataGridView_Setting.Rows(i).Cells(1).Value)
                                If ROWText.Contains("Warning") Then
                                    DataGridView_Setting.Rows(i).Cells(1).Value = ROWText.Replace("Warning", "Low")
                                ElseIf ROWText.Contains("Trip") Then
                                    DataGridView_Setting.Rows(i).Cells(1).Value = ROWText.Replace("Trip", "High")
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub DataGridView_Setting_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _
        DataGridView_Setting.CellClick
        HighlightDatagridAtRow(DataGridView_Setting, e.RowIndex)
    End Sub

    ''' <summary>
    ''' Reads column 1 of rows 0 to 3 as the input type, maximum, minimum and measured value, and
    ''' writes the result to row 4. Any value that fails to convert puts NaN in row 4, shows a
    ''' message and stops.
    ''' </summary>
    Private Sub Button_ADCCalculate_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Button_ADCCalculate.Click

        'Calculate the analogue output based on a simple straight line conversion.

        Dim IOType As String

        Try
            IOType = CType(DataGridView_ADC.Rows(0).Cells(1).Value, String)
        Catch ex As Exception
            DataGridView_ADC.Rows(4).Cells(1).Value = "NaN"
            MsgBox("Invalid Input Type")
            Exit Sub
        End Try

        Dim MinVal As Decimal

        Dim MaxVal As Decimal

        Dim MeasuredVal As Decimal

        Dim ReadBack As UShort

        ' This voltage divider passes Vbranch/(Vtot+Vbranch) = 10000/30000, one third of the
        ' input, to a 3.3 V converter whose full scale is 1023 steps.
        Dim Vbranch As UInteger = 10000
        Dim Vtot As UInteger = 20000

        Dim voltage As Decimal = 3.3
        Dim steps As UShort = 1023

        Try
            MinVal = CType(DataGridView_ADC.Rows(2).Cells(1).Value, Decimal)
        Catch ex As Exception
            DataGridView_ADC.Rows(4).Cells(1).Value = "NaN"
            MsgBox("Invalid Minimum Value")
            Exit Sub
        End Try

        ' MaxVal holds the span, maximum minus minimum, not the maximum itself; for example, 100
        ' and 20 give 80. Non-numeric cells make the late-bound subtraction throw, which is caught
        ' here.
        Try
            MaxVal = CType(DataGridView_ADC.Rows(1).Cells(1).Value - DataGridView_ADC.Rows(2).Cells(1).Value, Decimal)

        Catch ex As Exception
            DataGridView_ADC.Rows(4).Cells(1).Value = "NaN"
            MsgBox("Invalid Maximum Value")
            Exit Sub
        End Try

        Try
            MeasuredVal = CType(DataGridView_ADC.Rows(3).Cells(1).Value, Decimal)
        Catch ex As Exception
            DataGridView_ADC.Rows(4).Cells(1).Value = "NaN"
            MsgBox("Invalid Target Value")
            Exit Sub
        End Try


        Try

            ' An input type that matches no Case leaves row 4 unchanged, as "Not Set" does.
            Select Case IOType

                ' 5 × 1/3 / 3.3 × 1023 ≈ 516.67, and converting to UShort rounds this to 517 steps
                ' at 5 V.
                Case "0-5V"
                    'Calculate the steps value read back at the 5V level (Turn steps into decimal format first as it gets rounded to nearest INT (UShort) after each calculation)
                    ReadBack = CType((5 * (Vbranch / (Vtot + Vbranch))) / voltage * steps, UInt16)

                    ' Example: min 0, max 100, measured 40 gives 517 / 100 × 40 = 206.8, displayed
                    ' as 207. A zero span makes the Decimal division throw, and the outer Catch
                    ' writes NaN.
                    Dim Answer As Decimal = (ReadBack / MaxVal) * (MeasuredVal - MinVal)

                    ' A measured value above the maximum would exceed the converter's range, so
                    ' the result is capped at 1023.
                    If Answer > steps Then Answer = steps
                    DataGridView_ADC.Rows(4).Cells(1).Value = Format(Answer, "0")


                ' 10 × 1/3 / 3.3 × 1023 ≈ 1033.33, which becomes 1033. This is above 1023, so a
                ' measured value at the maximum (for example, 10 with min 0 and max 10) is capped
                ' to 1023.
                Case "0-10V"
                    'Calculate the steps read back at the 10V level
                    ReadBack = CType((10 * (Vbranch / (Vtot + Vbranch))) / voltage * steps, UInt16)

                    Dim Answer As Decimal = (ReadBack / MaxVal) * (MeasuredVal - MinVal)

                    If Answer > steps Then Answer = steps
                    DataGridView_ADC.Rows(4).Cells(1).Value = Format(Answer, "0")


                ' This uses the same 1033-step read-back as 0-10V, scaled against the entered
                ' minimum and span.
                Case "4-20mA"
                    'Calculate the steps read back at the 20mA level
                    ReadBack = CType((10 * (Vbranch / (Vtot + Vbranch))) / voltage * steps, UInt16)

                    Dim Answer As Decimal = (ReadBack / MaxVal) * (MeasuredVal - MinVal)

                    If Answer > steps Then Answer = steps
                    DataGridView_ADC.Rows(4).Cells(1).Value = Format(Answer, "0")


                ' Gives a fixed half-scale figure whatever was entered, but the earlier
                ' conversions of min, max and measured must still succeed to reach this point.
                Case "Close to +V"
                    DataGridView_ADC.Rows(4).Cells(1).Value = Format(1023 / 2, "0")

                Case "0-24V"
                    DataGridView_ADC.Rows(4).Cells(1).Value = "Not available"


                Case "Not Set"
                    'Do nothing!

            End Select
        Catch
            ' Any exception inside the Select, such as division by zero or a read-back outside the
            ' UShort range, shows NaN without a message box.
            DataGridView_ADC.Rows(4).Cells(1).Value = "NaN"
        End Try

    End Sub

#End Region

#Region "DataGridViewFunctions"

    ''' <summary>
    ''' Accepts inputs of length 5 (hh:mm), 4 (h:mm), 2 (hh) or 1 (h), with ":" or "." as the
    ''' separator. On success it returns "HH:MM" with ":"; on any failure it returns
    ''' FailedInputReturn. It shows a message box unless ScheduleFromDevice is set.
    ''' </summary>
    Private Function CheckStringAsTimeField(ByRef PromptString As String, ByRef TestInput As String,
                                            ByRef FailedInputReturn As String) As String
        Dim tempstr As String = TestInput
        Dim Hours As Integer
        Dim Minutes As Integer
        Dim strHour As String
        Dim strMinutes As String
        Dim Seperator As String

        Select Case tempstr.Length
            ' Example: "09.15" splits into "09", "." and "15", and is returned as "09:15".
            Case 5 'This could be hh:mm format
                strHour = Mid(tempstr, 1, 2)
                Seperator = Mid(tempstr, 3, 1)
                strMinutes = Mid(tempstr, 4, 2)

                If Seperator <> ":" And Seperator <> "." Then
                    If Not ScheduleFromDevice Then _
                        MsgBox(
                            "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                            MsgBoxStyle.OkOnly, PromptString)
                    Return FailedInputReturn
                Else
                    Try
                        ' Convert.ToUInt16 throws on text that is not a number and on negatives
                        ' such as "-1", so both end in the failure return.
                        Hours = Convert.ToUInt16(strHour)
                    Catch ex As Exception
                        If Not ScheduleFromDevice Then _
                            MsgBox(
                                "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                                MsgBoxStyle.OkOnly, PromptString)
                        Return FailedInputReturn
                    End Try

                    Try
                        Minutes = Convert.ToUInt16(strMinutes)
                    Catch ex As Exception
                        If Not ScheduleFromDevice Then _
                            MsgBox(
                                "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                                MsgBoxStyle.OkOnly, PromptString)
                        Return FailedInputReturn
                    End Try

                    ' Hours must be 0 to 23 and minutes 0 to 59. "24:00" and "12:60" both fail.
                    If Hours > 23 Or Minutes > 59 Then
                        If Not ScheduleFromDevice Then _
                            MsgBox(
                                "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                                MsgBoxStyle.OkOnly, PromptString)
                        Return FailedInputReturn
                    End If
                    ' A "." separator is normalised to ":". The hour text is kept exactly as
                    ' typed.
                    Seperator = ":"
                End If

            ' Example: "7.30" is read as hour 7 and minutes 30, and is returned as "07:30".
            Case 4 'This could be h:mm format
                strHour = Mid(tempstr, 1, 1)
                Seperator = Mid(tempstr, 2, 1)
                strMinutes = Mid(tempstr, 3, 2)

                If Seperator <> ":" And Seperator <> "." Then
                    If Not ScheduleFromDevice Then _
                        MsgBox(
                            "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                            MsgBoxStyle.OkOnly, PromptString)
                    Return FailedInputReturn
                Else
                    Try
                        Hours = Convert.ToUInt16(strHour)
                    Catch ex As Exception
                        If Not ScheduleFromDevice Then _
                            MsgBox(
                                "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                                MsgBoxStyle.OkOnly, PromptString)
                        Return FailedInputReturn
                    End Try

                    Try
                        Minutes = Convert.ToUInt16(strMinutes)
                    Catch ex As Exception
                        If Not ScheduleFromDevice Then _
                            MsgBox(
                                "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                                MsgBoxStyle.OkOnly, PromptString)
                        Return FailedInputReturn
                    End Try

                    If Hours > 23 Or Minutes > 59 Then
                        If Not ScheduleFromDevice Then _
                            MsgBox(
                                "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                                MsgBoxStyle.OkOnly, PromptString)
                        Return FailedInputReturn
                    End If
                    Seperator = ":"
                    ' A leading zero is added to the single-digit hour so the result keeps the
                    ' HH:MM width.
                    strHour = "0" & Hours.ToString
                End If

            ' Two characters are read as whole hours, so "14" becomes "14:00". The typed text is
            ' kept, so "07" stays "07".
            Case 2 'This could be h format or hh
                strHour = Mid(tempstr, 1, 2)

                Try
                    Hours = Convert.ToUInt16(strHour)
                Catch ex As Exception
                    If Not ScheduleFromDevice Then _
                        MsgBox(
                            "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                            MsgBoxStyle.OkOnly, PromptString)
                    Return FailedInputReturn
                End Try

                If Hours > 23 Then
                    If Not ScheduleFromDevice Then _
                        MsgBox(
                            "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                            MsgBoxStyle.OkOnly, PromptString)
                    Return FailedInputReturn
                End If
                Seperator = ":"
                strMinutes = "00"

            ' A single digit is read as whole hours, so "7" becomes "07:00".
            Case 1 'This could be h format
                strHour = Mid(tempstr, 1, 1)

                Try
                    Hours = Convert.ToUInt16(strHour)
                Catch ex As Exception
                    If Not ScheduleFromDevice Then _
                        MsgBox(
                            "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                            MsgBoxStyle.OkOnly, PromptString)
                    Return FailedInputReturn
                End Try

                If Hours > 23 Then
                    If Not ScheduleFromDevice Then _
                        MsgBox(
                            "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM",
                            MsgBoxStyle.OkOnly, PromptString)
                    Return FailedInputReturn
                End If
                strHour = "0" & Hours.ToString
                Seperator = ":"
                strMinutes = "00"
            ' Any other length fails, including empty text, "730" and "12:345".
            Case Else
                If Not ScheduleFromDevice Then _
                    MsgBox(
                        "Invalid Time Format" & Environment.NewLine & "Must be in Time Format HH:MM", MsgBoxStyle.OkOnly,
                        PromptString)
                Return FailedInputReturn
        End Select
        ' The result is also written back through the ByRef TestInput. Callers pass a local copy
        ' of the cell value, so only the returned value reaches the grid.
        TestInput = strHour & Seperator & strMinutes
        Return TestInput
    End Function

    ''' <summary>
    ''' The grid's Tag holds the index of the row highlighted last, so each call only has to restore
    ''' that one row before highlighting the new one.
    ''' </summary>
    Public Sub HighlightDatagridAtRow(ByVal DataGridToHighlight As DataGridView, ByVal RowIndex As Integer)
        Dim pastCell
        ' On first use the Tag is Nothing; it is set to -1 to mean that no row is highlighted yet.
        If Not IsNothing(DataGridToHighlight.Tag) Then
            pastCell = DataGridToHighlight.Tag
        Else
            DataGridToHighlight.Tag = -1
            pastCell = -1
        End If

        ' A negative index, as from a header click, restores normal colours on every row and
        ' clears the stored index.
        If RowIndex < 0 Then
            For i As Integer = 0 To DataGridToHighlight.Rows.Count - 1
                DataGridToHighlight.Rows(i).DefaultCellStyle.BackColor = NonHighlightedBackColour
                DataGridToHighlight.Rows(i).DefaultCellStyle.ForeColor = NonHighlightedForeColour
                DataGridToHighlight.Rows(i).DefaultCellStyle.SelectionBackColor = NonHighlightedBackColour
                DataGridToHighlight.Rows(i).DefaultCellStyle.SelectionForeColor = NonHighlightedForeColour
                DataGridToHighlight.Tag = -1
            Next
            Return
        End If

        ' The stored index is restored only if it is still within the row count. This keeps a
        ' stale index from throwing after the grid has lost rows.
        If Convert.ToInt32(DataGridToHighlight.Tag) > -1 And Convert.ToInt32(DataGridToHighlight.Tag) <
           DataGridToHighlight.Rows.Count Then
            DataGridToHighlight.Rows(pastCell).DefaultCellStyle.BackColor = NonHighlightedBackColour
            DataGridToHighlight.Rows(pastCell).DefaultCellStyle.ForeColor = NonHighlightedForeColour
            DataGridToHighlight.Rows(pastCell).DefaultCellStyle.SelectionBackColor = NonHighlightedBackColour
            DataGridToHighlight.Rows(pastCell).DefaultCellStyle.SelectionForeColor = NonHighlightedForeColour
        End If

        ' The selection colours are set to match the highlight colours, so the chosen row looks
        ' the same whether it is selected or not.
        DataGridToHighlight.Rows(RowIndex).DefaultCellStyle.BackColor = HighlightedBackColour
        DataGridToHighlight.Rows(RowIndex).DefaultCellStyle.ForeColor = HighlightedForeColour
        DataGridToHighlight.Rows(RowIndex).DefaultCellStyle.SelectionBackColor = HighlightedBackColour
        DataGridToHighlight.Rows(RowIndex).DefaultCellStyle.SelectionForeColor = HighlightedForeColour
        DataGridToHighlight.Tag = RowIndex
    End Sub

#End Region

#Region "Serial Port Communication"
    ''' <summary>
    ''' Drains every byte currently waiting on My_Port1 into SerialInBytes, starting at
    ''' SerialInLength.
    ''' </summary>
    Private Sub My_Port1DataRX(ByVal sender As Object, ByVal e As EventArgs)
        ' RXCount is reloaded from RXTimeOut on every call, before any byte is read.
        RXCount = RXTimeOut
        While My_Port1.BytesToRead > 0
            SerialInBytes(SerialInLength) = CType(My_Port1.ReadByte(), Byte)
            SerialInLength += 1
            ' After slot 255 the index wraps to 0, so SerialInBytes needs at least 256 slots, and
            ' more than 256 bytes without a reset overwrite the oldest ones.
            If SerialInLength > 255 Then SerialInLength = 0
        End While
    End Sub
#End Region
End Class
