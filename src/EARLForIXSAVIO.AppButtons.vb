' Handles clicks on the accordion app buttons of the main form. The clicked button's Tag, when
' set, holds a submenu panel; that panel is moved into the shared PanelSubMenuApp area with a top
' border, a bottom border and a Close Menu button. Then the button's Name picks a case that clears
' ConnectedRequest, calls Stop_TXAnalogues, resets the settings page and switches to page 7 with a
' matching header image. Two fields carry the last selected app and submenu buttons between clicks
' so their colours can be reset. Several cases skip the reset when Label_IOSelected already names
' one of that app's pages.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The app button highlighted by the previous click. Its colour is reverted at the start of the
    ''' next click, and its Name is compared with the clicked button's Name to decide whether the
    ''' submenu must be rebuilt.
    ''' </summary>
    Private lastSelectedApp As Button
    ''' <summary>
    ''' Not assigned in this method; it is only read here, so that whichever submenu button is still
    ''' highlighted loses its highlight when the settings page is reset.
    ''' </summary>
    Private lastSelectedSubMenu As Button


#Region "Menu"

    ''' <summary>
    ''' Reads sender's Tag, Name and BackColor by late binding, so sender must be a control that has
    ''' those members.
    ''' </summary>
    Private Sub AccordianAppButtonClicked(sender As Object, e As EventArgs)
        If Not IsNothing(lastSelectedApp) Then
            lastSelectedApp.BackColor = MainPanelBackColor 'reverse previous selected app
        Else
            ' On the first click there is no previous button, so a fresh placeholder Button takes
            ' its place and the Name comparison below can run without a null check.
            lastSelectedApp = New Button
        End If
        ' A button with no Tag has no submenu and goes to the Else branch, which empties and hides
        ' the submenu area.
        If Not IsNothing(sender.tag) Then
            Dim sPanel As Panel = sender.tag 'tag contains app submenu 
            'open submenu if clicked app and last selected app are different, or submenu is hidden
            If (lastSelectedApp.Name <> sender.name) Or (PanelSubMenuApp.Visible = False) Then
                lastSelectedApp = sender
                ' Clearing drops the previous app's panel, borders and Close Menu button before
                ' the new ones are added. WinForms lays out docked controls according to their
                ' order in the Controls collection, so the order of these Add calls matters.
                PanelSubMenuApp.Controls.Clear()
                PanelSubMenuApp.Controls.Add(sPanel)
                Dim topBorder As New Panel
                topBorder.Name = "TopBorder"
                topBorder.Dock = DockStyle.Top
                topBorder.BackColor = MainPanelBackColor
                topBorder.Height = 10
                PanelSubMenuApp.Controls.Add(topBorder)

                Dim mButtonCloseSubMenu As New Button
                mButtonCloseSubMenu.Dock = DockStyle.Bottom
                mButtonCloseSubMenu.BackColor = SubPanelBackColor
                mButtonCloseSubMenu.ForeColor = Color.Silver
                mButtonCloseSubMenu.Padding = New Padding(5, 0, 0, 0)
                mButtonCloseSubMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
                mButtonCloseSubMenu.Height = 45
                mButtonCloseSubMenu.TextAlign = ContentAlignment.MiddleLeft
                mButtonCloseSubMenu.Font = MenuMainFont
                mButtonCloseSubMenu.Text = "Close Menu"
                mButtonCloseSubMenu.FlatAppearance.BorderSize = 0
                ' A new Close Menu button is created and wired to CloseSubMenu on each rebuild;
                ' the previous one is removed by Controls.Clear above.
                AddHandler mButtonCloseSubMenu.Click, AddressOf CloseSubMenu
                PanelSubMenuApp.Controls.Add(mButtonCloseSubMenu)

                Dim bottomBorder As New Panel
                bottomBorder.Name = "BottomBorder"
                bottomBorder.Dock = DockStyle.Bottom
                bottomBorder.BackColor = MainPanelBackColor
                bottomBorder.Height = 10
                PanelSubMenuApp.Controls.Add(bottomBorder)

                sPanel.Visible = True
                PanelSubMenuApp.Visible = True
                sender.backcolor = SubPanelBackColor

                PanelSubMenuBorder.Visible = True
            Else
                ' Clicking the app that is already open while its submenu is still visible leaves
                ' the submenu as it is.
                sender.backcolor = SubPanelBackColor
            End If
        Else
            ' An app without a submenu still becomes the last selected app, so the next click
            ' reverts its colour.
            lastSelectedApp = sender
            PanelSubMenuApp.Controls.Clear()
            PanelSubMenuApp.Visible = False
            PanelSubMenuBorder.Visible = False
        End If

        If Not IsNothing(sender) Then
            ' This highlight overwrites the SubPanelBackColor set in the branches above.
            sender.backcolor = ThemeColour_SelectedForecolour1
            ' Names that match no case get only the highlight and the final Select call.
            Select Case sender.name
                Case "APP_IXSAVIO"
                    ' Each case clears ConnectedRequest and calls Stop_TXAnalogues before any page
                    ' change, even when the page is not reset.
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    InitialiseSettingsPage()
                    If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                    PictureBox2.Image = My.Resources.IXSAVIO_Panel
                    SwitchPage(7)
                Case "APP_Clock"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    InitialiseSettingsPage()
                    If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                    PictureBox2.Image = My.Resources.clock
                    SwitchPage(7)
                Case "APP_Schedule"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    'Only reinitialise the settings page when the schedule panel is not already shown
                    If ManagedPanel_Schedule.Visible = False Then
                        InitialiseSettingsPage()
                        If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                        PictureBox2.Image = My.Resources.Schedule
                        SwitchPage(7)
                    End If
                Case "APP_Kapture"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    ' The events variant of the settings initialiser runs on every click of this
                    ' button. Only the image change and the page switch depend on whether the
                    ' Kapture panel is already visible.
                    InitialiseSettingsPageAsEvents()
                    If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                    Dim EventLoggerPageCheck As Boolean = ManagedPanel_Kapture.Visible
                    If EventLoggerPageCheck = False Then
                        PictureBox2.Image = My.Resources.Log
                        SwitchPage(7)
                    End If
                Case "APP_Reminders"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    ' If the label reads, for example, "Reminder 3 Settings", a reminder page is
                    ' already shown and is kept. Any other text resets the page. Note that And
                    ' here evaluates every comparison rather than stopping at the first False.
                    If Label_IOSelected.Text <> "Reminder 1 Settings" And Label_IOSelected.Text <> "Reminder 2 Settings" And Label_IOSelected.Text <> "Reminder 3 Settings" And Label_IOSelected.Text <> "Reminder 4 Settings" And Label_IOSelected.Text <> "Reminder 5 Settings" Then
                        InitialiseSettingsPage()
                        If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                        PictureBox2.Image = My.Resources.Reminders
                        SwitchPage(7)
                    End If
                Case "APP_Information"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    InitialiseSettingsPage()
                    If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                    PictureBox2.Image = My.Resources.Timer
                    SwitchPage(7)
                Case "APP_Setup"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    ' Clicking Setup while System Setup or Security Setup is shown keeps that
                    ' page.
                    If Label_IOSelected.Text <> "System Setup" And Label_IOSelected.Text <> "Security Setup" Then
                        InitialiseSettingsPage()
                        If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                        PictureBox2.Image = My.Resources.Settings
                        SwitchPage(7)
                    End If
                Case "APP_I/O"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    ' Any of the six I/O configuration titles counts as already being on an I/O
                    ' page, so the reset and the switch to page 7 are skipped.
                    If Label_IOSelected.Text <> "Digital Input Configuration Settings" And Label_IOSelected.Text <> "Analogue Input Configuration Settings" And Label_IOSelected.Text <> "General Output Configuration Settings" And Label_IOSelected.Text <> "Relay Configuration Settings" And Label_IOSelected.Text <> "Motorised Valve Configuration Settings" And Label_IOSelected.Text <> "Temperature Configuration Settings" Then
                        InitialiseSettingsPage()
                        If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                        PictureBox2.Image = My.Resources.IO
                        SwitchPage(7)
                    End If
                Case "APP_Comms"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    InitialiseSettingsPage()
                    If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                    PictureBox2.Image = My.Resources.Modbus
                    SwitchPage(7)
                Case "APP_OEM Setup"
                    ConnectedRequest = False
                    Stop_TXAnalogues()
                    ' Clicking OEM Setup on the splashscreen or passkey page keeps the current
                    ' view.
                    If Label_IOSelected.Text <> "OEM Splashscreen Settings" And Label_IOSelected.Text <> "OEM Passkey Settings" Then
                        InitialiseSettingsPage()
                        If Not IsNothing(lastSelectedSubMenu) Then lastSelectedSubMenu.BackColor = SubPanelBackColor
                        PictureBox2.Image = My.Resources.OEM
                        SwitchPage(7)
                    End If
            End Select
        End If
        ' Runs on every path through the method, including when no case matched.
        PictureBox2.Select()
    End Sub

#End Region

End Class
