''' <summary>
''' Checks the main window as it comes up with no serial port saved, and the document viewer reached
''' from the side menu. Each test starts the shared program only if it is not already running. The
''' Program collection keeps these tests from running alongside the other classes that drive the
''' same window.
''' </summary>
<Collection("Program")>
Public Class MainWindowTests

    Public Sub New()
        ProgramHost.Start()
    End Sub

    <Fact>
    Public Sub StartsWithItsSideMenuAndNoConnection()
        Dim Menu As String() = OnUI(Function() MainWindow.Panel1_SideBarApp.Controls.OfType(Of Button).Select(Function(b) b.Text).ToArray())
        For Each Entry In {"IXSAVIO", "Clock", "Schedule", "Kapture", "Reminders", "Information", "Setup", "I/O", "Comms", "OEM Setup", "Exit"}
            Assert.Contains(Entry, Menu)
        Next
        Assert.Contains("Not Connected!", OnUI(Function() MainWindow.RichTextBox_LCD.Text))
        ' The host saved an empty port, so loading reports the port as invalid and leaves the
        ' no-connection panel showing.
        Assert.Contains("The COM port assigned is not valid. Check Connections!", Messages)
        Assert.True(OnUI(Function() MainWindow.ManagedPanel_NoConnection.Visible))
        ClickControl("APP_Kapture")
        Assert.True(OnUI(Function() MainWindow.PanelSubMenuApp.Visible))
        ' The Kapture fold-out is found by the name the program gives each item, which joins the
        ' app and the item.
        Assert.True(OnUI(Function() MainWindow.PanelSubMenuApp.Controls.Find("<APP>Kapture<ITEM>Erase<END>", True).Length = 1))
    End Sub

    <Fact>
    Public Sub DocumentEntryOpensItsFileInTheViewerWithPaging()
        ClickMenu("IXSAVIO", "Registers")
        Assert.True(OnUI(Function() MainWindow.ManagedPanel_ReadMe.Visible))
        Assert.Equal("EARL for IXSAVIO Modbus Operation v1.1.pdf", OnUI(Function() MainWindow.Label4.Text))
        OnUI(Sub() MainWindow.Button_ReadMeNext.PerformClick())
        Dim Shown As String = OnUI(Function() MainWindow.AxAcroPDF1.Text)
        Assert.Contains("Modbus Operation v1.1.pdf", Shown)
        ' Next moves the viewer one page on from the first, and Prev below brings it back.
        Assert.Contains("Page 2", Shown)
        OnUI(Sub() MainWindow.Button_ReadmePrev.PerformClick())
        Assert.Contains("Page 1", OnUI(Function() MainWindow.AxAcroPDF1.Text))
    End Sub
End Class
