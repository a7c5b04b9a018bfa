Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Page_Procedures"
#Region "App_Controls"
    Private Sub CreateSideAppAccordians(ByVal ParentContainer As Panel, ByVal ParentContainerColour As Color, ByVal MainMenuBackColour As Color, ByVal SubMenu As Panel, ByVal BorderPanel As Panel,
                                        ByVal IconShown As Boolean, ByVal ExitShown As Boolean, ByVal AppButtons As List(Of String))
        'Creates and disposes of the side app accordian dynamically

        ParentContainer.Controls.Clear()                                                'Clear the parent container of any items
        ParentContainer.BackColor = ParentContainerColour                               'Update to parent container colour

        ParentContainer.Visible = True                                                  'Set parent container visible (hides coming components)

        ' Rebuilding clears any fold-out left over from an earlier build and starts it hidden.
        If Not IsNothing(SubMenu) Then
            SubMenu.Controls.Clear()                                                    'Clear the submenu container (if defined)
            SubMenu.BackColor = SubPanelBackColor                                           'Update to submenu colour
            SubMenu.Visible = False                                                         'Hide the sub-menu container
        End If

        If Not IsNothing(BorderPanel) Then                                              'Set colour if border panel is defined
            BorderPanel.BackColor = MainPanelBackColor
            BorderPanel.Visible = False                                                     'Hide border panel
        End If
        Dim MainAppbutton As Button
        Dim AppbuttonName As String
        Dim TotalSublevels As Integer

        Dim SubAppbutton As Button
        Dim SubAppbuttonTitle As String
        'Iterating through and adding sub apps as many times as required (starting at bottom as we are docking to top and need the bottom to be placed on parent container first)
        For subapps As Integer = AppButtons.Count - 1 To 0 Step -1
            ' Each entry reads "Name,Count,Item1,...,ItemCount", and "<Div>" as an item gives a
            ' divider. Titles therefore cannot contain commas. A non-numeric count throws
            ' FormatException, and fewer items than the count throws IndexOutOfRangeException.
            Dim OutputList() = AppButtons.Item(subapps).Split(",") 'Set variables for this counter iteration (as we are storing this within an array in our config file)
            AppbuttonName = OutputList(0)
            TotalSublevels = Convert.ToInt32(OutputList(1))

            'Configuration of the main app button
            MainAppbutton = New Button With {.Name = "APP_" & AppbuttonName,
                                              .Dock = DockStyle.Top,
                                              .BackColor = MainMenuBackColour,
                                              .ForeColor = Color.Silver,
                                              .Padding = New Padding(5, 0, 0, 0),
                                              .FlatStyle = FlatStyle.Flat,
                                              .Height = 45,
                                              .TextAlign = ContentAlignment.MiddleLeft,
                                              .Font = MenuMainFont,
                                              .Text = AppbuttonName
                                             }

            MainAppbutton.FlatAppearance.BorderSize = 0

            ' A count of 0 gives a plain button with no fold-out panel and no Tag.
            If TotalSublevels > 0 Then
                'Place Accordian panel with sub app buttons, configuration up to the total sub-levels
                Dim Accordian As New Panel() With {
                    .Dock = DockStyle.Top,
                    .BackColor = SubPanelBackColor,
                    .Height = TotalSublevels * 30,
                    .Visible = False
                }

                ParentContainer.Controls.Add(Accordian)
                ' The Tag links the main button to its fold-out panel, which starts hidden.
                MainAppbutton.Tag = Accordian

                For SubLevelItem As Integer = TotalSublevels - 1 To 0 Step -1
                    'Iterate through and place as many spearators as there are defined items within the config realtive to the main app button
                    If OutputList(2 + SubLevelItem) = "<Div>" Then
                        'Divider separators 

                        Dim Divider As New Panel With {
                            .Dock = DockStyle.Top,
                            .BackColor = MainPanelBackColor,
                            .ForeColor = Color.Silver,
                            .Padding = New Padding(0, 0, 0, 0),
                            .Height = 2
                        }

                        Dim BorderSub As New Panel With {
                            .BackColor = SubPanelBackColor,
                            .ForeColor = Color.Silver,
                            .Padding = New Padding(0, 0, 0, 0),
                            .Location = New Point(50, 0),
                            .Height = 2,
                            .Width = If(SubMenu, ParentContainer).Width - 100
                        }

                        Divider.Controls.Add(BorderSub)
                        Accordian.Controls.Add(Divider)
                    Else
                        'App sub-menu buttons
                        SubAppbuttonTitle = OutputList(2 + SubLevelItem)


                        ' The control name carries both the menu name and the item title, so one
                        ' shared click handler can tell the items apart.
                        SubAppbutton = New Button With {
                                                        .Name = "<APP>" & AppbuttonName & "<ITEM>" & SubAppbuttonTitle & "<END>", 'causes error if apps not convered by string array in the init sub
                                                        .Dock = DockStyle.Top,
                                                        .BackColor = SubPanelBackColor,
                                                        .ForeColor = Color.Silver,
                                                        .Padding = New Padding(35, 0, 0, 0),
                                                        .FlatStyle = FlatStyle.Flat,
                                                        .Height = 30,
                                                        .Text = SubAppbuttonTitle,
                                                        .TextAlign = ContentAlignment.MiddleLeft,
                                                        .Font = MenuSubFont
                                                    }

                        SubAppbutton.FlatAppearance.BorderSize = 0
                        Accordian.Controls.Add(SubAppbutton)
                        AddHandler SubAppbutton.Click, AddressOf AccordianAppbuttonSubMenuClicked 'Adding function
                    End If
                Next
            End If

            ParentContainer.Controls.Add(MainAppbutton)
            AddHandler MainAppbutton.Click, AddressOf AccordianAppButtonClicked 'Adding function

        Next

        ' The logo is added after all menu buttons, so it docks above them at the very top.
        If IconShown = True Then
            'Place and add a logo element at the top of the parent container (if defined)
            Dim LogoPanel As New Panel With {
                .Name = "IconPanel",
                .Dock = DockStyle.Top,
                .BackColor = MainPanelBackColor,
                .Height = 92
            }

            Dim IconMarginX As Integer = 10
            Dim IconMarginY As Integer = 10
            ' The size is taken once, when the menu is built. A 200 px wide container gives a 180
            ' x 72 image, with 10 px margins inside the 92 px panel.
            Dim IconWidth As Integer = ParentContainer.Width - IconMarginX * 2
            Dim IconHeight As Integer = LogoPanel.Height - IconMarginY * 2

            Dim LogoIcon As New PictureBox With {
                .BackColor = MainPanelBackColor,
                .SizeMode = PictureBoxSizeMode.Zoom,
                .Image = My.Resources.EARL_Logo_Simple,
                .Width = IconWidth,
                .Height = IconHeight,
                .Location = New Point(IconMarginX, IconMarginY)
            }

            LogoPanel.Controls.Add(LogoIcon)

            ParentContainer.Controls.Add(LogoPanel)
        End If

        ' Dock Bottom keeps Exit at the bottom of the container whatever order it is added in
        ' relative to the top-docked items.
        If ExitShown = True Then
            'Place and add an app exit button to the bottom of the parent container (if defined)
            Dim Exitapp As New Button With {
                                            .Dock = DockStyle.Bottom,
                                            .BackColor = MainPanelBackColor,
                                            .ForeColor = Color.Silver,
                                            .Padding = New Padding(5, 0, 0, 0),
                                            .FlatStyle = FlatStyle.Flat,
                                            .Height = 45,
                                            .TextAlign = ContentAlignment.MiddleLeft,
                                            .Font = MenuMainFont,
                                            .Text = "Exit"
                                           }
            Exitapp.FlatAppearance.BorderSize = 0 'Removes border
            AddHandler Exitapp.Click, AddressOf AppClose 'Adding function
            ParentContainer.Controls.Add(Exitapp)
        End If
    End Sub

    Private Sub CreateSideAppAccordiansSubOnly(ByVal ParentContainer As Panel, ByVal ParentContainerColour As Color, ByVal ButtonBackColour As Color, ByVal InfoLabelBackColour As Color,
                                    ByVal ExitShown As Boolean, ByVal AppButtons As List(Of String), ByVal AlignOption As ContentAlignment, Optional ByVal Infobox As Boolean = False, Optional ByVal InfoboxText As String = "Select...")
        'Creates an dynamic app accordian popup without the main app button row
        ParentContainer.Controls.Clear()                                                'Clear the parent container of any items
        ParentContainer.BackColor = ParentContainerColour                               'Update to parent container colour

        ParentContainer.Visible = True                                                 'Set parent container visible (hides coming components)

        ' Only entry 0 is read, so the list must hold at least one entry. An empty list throws
        ' ArgumentOutOfRangeException. Its name is used only inside the button names.
        Dim OutputList() = AppButtons.Item(0).Split(",")					'Set variables for hidden main button, used to easily store the number of sub-levels
        Dim AppbuttonName As String = OutputList(0)
        Dim TotalSublevels As Integer = Convert.ToInt32(OutputList(1))

        If TotalSublevels > 0 Then
            'Creating the accordian panel with defined sub-levels to make up the total height of the component
            Dim Accordian As New Panel() With {
                .Dock = DockStyle.Top,
                .BackColor = ButtonBackColour,
                .Height = TotalSublevels * 30,
                .Visible = True
            }

            ' The extra 30 px makes room for the label, which is added after the buttons and so
            ' docks above them.
            If Infobox = True Then
                'Increases the height of the component to make room for the informative label
                Accordian.Height += 30
            End If
            ParentContainer.Controls.Add(Accordian)

            ' Going backwards leaves Item1 as the top button, below the info label when there is
            ' one.
            For SubLevelItem As Integer = TotalSublevels - 1 To 0 Step -1
                'Sub-level buttons, defined within the set from the array defeind before the function was called
                Dim SubAppbutton As Button = New Button

                Dim SubAppbuttonTitle As String = OutputList(2 + SubLevelItem)
                ' Uses the "<SUBAPP>" prefix, where the side menu uses "<APP>", so names from the
                ' pop-up list and the side menu stay distinct.
                SubAppbutton.Name = "<SUBAPP>" & AppbuttonName & "<ITEM>" & SubAppbuttonTitle & "<END>" 'causes error if apps not convered by string array in the init sub

                SubAppbutton.Dock = DockStyle.Top
                SubAppbutton.BackColor = ButtonBackColour
                SubAppbutton.ForeColor = Color.Silver
                SubAppbutton.Padding = New Padding(5, 0, 5, 0)
                SubAppbutton.FlatStyle = FlatStyle.Flat
                SubAppbutton.Height = 30
                SubAppbutton.Text = SubAppbuttonTitle
                SubAppbutton.TextAlign = AlignOption
                SubAppbutton.Font = MenuSubFont

                SubAppbutton.FlatAppearance.BorderSize = 0
                Accordian.Controls.Add(SubAppbutton)
                AddHandler SubAppbutton.Click, AddressOf AccordianSubAppButtonClicked 'Adding function fto be called when event activated
            Next

            If Infobox = True Then 'Burrowing the accrodian panel outside of the FOR LOOP to define the custom help label
                Dim InfoLabel As New Label With {
                    .Dock = DockStyle.Top,
                    .BackColor = InfoLabelBackColour,
                    .ForeColor = Color.Silver,
                    .Padding = New Padding(0, 0, 0, 0),
                    .Height = 30,
                    .Text = InfoboxText,
                    .AutoSize = False,
                    .TextAlign = AlignOption,
                    .Font = MenuMainFont
                }

                Accordian.Controls.Add(InfoLabel)
            End If
        End If

        ' The close button is built only when asked for, and it is added whether or not any
        ' sub-level buttons were created.
        If ExitShown = True Then
            'Add an fucntional close menu button to the parent container
            Dim Exitapp As New Button With {
                .Dock = DockStyle.Bottom,
                .BackColor = MainPanelBackColor,
                .ForeColor = Color.Silver,
                .Padding = New Padding(5, 0, 0, 0),
                .FlatStyle = FlatStyle.Flat,
                .Height = 45,
                .TextAlign = ContentAlignment.MiddleLeft,
                .Font = MenuMainFont,
                .Text = "Close Menu"
            }
            Exitapp.FlatAppearance.BorderSize = 0                       'Removes border
            AddHandler Exitapp.Click, AddressOf SubAppClose             'Adding function to the event for activation
            ParentContainer.Controls.Add(Exitapp)

            'Add a border seperater infront of bottom configured element
            Dim BottomBorderPanel As New Panel With {
                .Name = "BottomBorder",
                .Dock = DockStyle.Bottom,
                .BackColor = MainPanelBackColor,
                .Height = 10
            }
            ParentContainer.Controls.Add(BottomBorderPanel)
        End If
    End Sub

    Private Sub CreateSideAppHorizantalAccordians(ByVal ParentContainer As Panel, ByVal ParentContainerColour As Color, ByVal MainMenuBackColour As Color,
                                        ByVal ExitShown As Boolean, ByVal AppButtons As List(Of String))

        ParentContainer.Controls.Clear()                                                'Clear the parent container of any items
        ParentContainer.BackColor = ParentContainerColour                               'Update to parent container colour

        ParentContainer.Visible = True                                                 'Set parent container visible (hides coming components)

        ' Dock Left places the last added control at the left edge, so entry 0 ends up leftmost.
        ' Only the name field is used, and any sub-level fields are ignored.
        For subapps As Integer = AppButtons.Count - 1 To 0 Step -1
            Dim OutputList() = AppButtons.Item(subapps).Split(",")
            Dim AppbuttonName As String = OutputList(0)
            Dim MainAppbutton As New Button With {.Name = "APP_" & AppbuttonName,
                                              .Dock = DockStyle.Left,
                                              .BackColor = MainMenuBackColour,
                                              .ForeColor = Color.Silver,
                                              .Padding = New Padding(5, 0, 0, 0),
                                              .FlatStyle = FlatStyle.Flat,
                                              .Width = 55,
                                              .TextAlign = ContentAlignment.MiddleLeft,
                                              .Font = MenuMainFont,
                                              .Text = AppbuttonName
                                             }

            MainAppbutton.FlatAppearance.BorderSize = 0
            ParentContainer.Controls.Add(MainAppbutton)
            AddHandler MainAppbutton.Click, AddressOf AccordianAppButtonClicked 'Adding function
        Next

        If ExitShown = True Then
            ' Dock Right keeps Exit at the far edge, clear of the left-docked buttons.
            Dim Exitapp As New Button With {
                                            .Dock = DockStyle.Right,
                                            .BackColor = MainPanelBackColor,
                                            .ForeColor = Color.Silver,
                                            .Padding = New Padding(5, 0, 0, 0),
                                            .FlatStyle = FlatStyle.Flat,
                                            .Width = 45,
                                            .TextAlign = ContentAlignment.MiddleLeft,
                                            .Font = MenuMainFont,
                                            .Text = "Exit"
                                           }
            Exitapp.FlatAppearance.BorderSize = 0 'Removes border
            AddHandler Exitapp.Click, AddressOf AppClose 'Adding function
            ParentContainer.Controls.Add(Exitapp)
        End If
    End Sub

    ''' <summary>
    ''' Every page is hidden first, so exactly one page shows for values 0 to 8. Any other value
    ''' leaves every page hidden.
    ''' </summary>
    Private Sub SwitchPage(ByRef PageValue As Integer)
        ManagedPanel_RTU.Visible = False
        ManagedPanel_Schedule.Visible = False
        ManagedPanel_Settings.Visible = False
        ManagedPanel_Events.Visible = False
        ManagedPanel_ReadMe.Visible = False
        ManagedPanel_ADCCalculator.Visible = False
        ManagedPanel1_ANALOGUEEMULATOR.Visible = False
        ManagedPanel_NoConnection.Visible = False
        ManagedPanel_Diagnostic.Visible = False
        ManagedPanel_Kapture.Visible = False
        Select Case PageValue
            Case 0
                ' Showing the read-me always rewinds the PDF to its first page.
                AxAcroPDF1.gotoFirstPage()
                ManagedPanel_ReadMe.Visible = True
            Case 1
                ManagedPanel_RTU.Visible = True
            Case 2
                ManagedPanel_Settings.Visible = True
            Case 3
                ManagedPanel_Schedule.Visible = True
            Case 4
                ManagedPanel_Kapture.Visible = True
            Case 5
                ManagedPanel_ADCCalculator.Visible = True
            Case 6
                ManagedPanel1_ANALOGUEEMULATOR.Visible = True
            Case 7
                ManagedPanel_NoConnection.Visible = True
            Case 8
                ManagedPanel_Diagnostic.Visible = True
        End Select
    End Sub
#End Region

#Region "IO_control"
    ''' <summary>
    ''' The settings and event layouts share one grid. Each layout only renames the headers of the
    ''' first four columns, so the grid must have at least four. Column names stay the same, so code
    ''' that reads columns by name sees the same columns in both layouts.
    ''' </summary>
    Private Sub InitialiseSettingsPage()
        Label_IOSelected.Text = "Select an option"
        Button_Download_PreCheck.Text = "Update"
        Panel_IOSelectorSub.Visible = False
        ' Rows from the previous layout are cleared before the headers change, so old data never
        ' sits under new headings.
        DataGridView_Setting.Rows.Clear()
        DataGridView_Setting.Visible = False
        Button_Download_PreCheck.Visible = False

        DataGridView_Setting.Columns(0).HeaderText = "Address"
        DataGridView_Setting.Columns(1).HeaderText = "Description"
        DataGridView_Setting.Columns(2).HeaderText = "Value"
        DataGridView_Setting.Columns(3).HeaderText = "(Units)"
    End Sub

    ''' <summary>
    ''' This layout matches InitialiseSettingsPage apart from the headers. The "Value" heading moves
    ''' from column 2 to column 3 here.
    ''' </summary>
    Private Sub InitialiseSettingsPageAsEvents()
        Label_IOSelected.Text = "Select an option"
        Button_Download_PreCheck.Text = "Update"
        Panel_IOSelectorSub.Visible = False
        DataGridView_Setting.Rows.Clear()
        DataGridView_Setting.Visible = False
        Button_Download_PreCheck.Visible = False

        DataGridView_Setting.Columns(0).HeaderText = "#"
        DataGridView_Setting.Columns(1).HeaderText = "Date"
        DataGridView_Setting.Columns(2).HeaderText = "Time"
        DataGridView_Setting.Columns(3).HeaderText = "Value"
    End Sub
#End Region

#Region "OverlayMenu_Controls"
    Private Sub AppClose(ByVal sender As Object, ByVal e As EventArgs)
        'Small sub that closes the application upon being called
        Me.Close()
    End Sub
    ''' <summary>
    ''' This always hides Panel_IOSelectorSub, whichever container the Close Menu button was built
    ''' into.
    ''' </summary>
    Private Sub SubAppClose(ByVal sender As Object, ByVal e As EventArgs)
        'Controls the expanded IO selector sub-menu
        Panel_IOSelectorSub.Hide() 'Close drop down sub menu
    End Sub

#End Region
#End Region

End Class
