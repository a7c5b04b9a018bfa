Imports System.IO
Imports _IXSAVIO_RTU

<Collection("Program")>
Public Class ImageTests
    Private ReadOnly Made As New List(Of String)

    Public Sub New()
        Connect()
        ' Bytes 384 to 398, the same span that Reset Keys writes in ConsoleTests.
        Array.Clear(Panel.EEPROM, 384, 15)
    End Sub

    Protected Overrides Sub Finalize()
        ' Runs at finalisation, not after each test, so the files remain until the collector
        ' reaches the instance.
        Made.ForEach(AddressOf File.Delete)
    End Sub

    Private Function NewFile() As String
        Dim Name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".bin")
        Made.Add(Name)
        Return Name
    End Function

    Private Sub ImageMenu(Item As String, Optional FileName As String = Nothing)
        If FileName IsNot Nothing Then Files.Enqueue(FileName)
        ClickMenu("IXSAVIO", "Image")
        ClickControl("<SUBAPP>File<ITEM>" & Item & "<END>")
    End Sub

    Private Function Image() As Byte()
        ' Returns a copy, so later writes by the program to its buffer do not change the bytes a
        ' test holds.
        Return CType(Field(MainWindow, "EEPROMReadBuffer"), Byte()).Clone()
    End Function

    Private Function Banner() As String
        Return OnUI(Function() CType(Field(MainWindow, "IXSAVIOReadWrite_Panel_Label"), Label).Text)
    End Function

    Private Function DelayTimeOfDigital1() As String
        'Digital rebuilds its list only when another section was open, so a user opens Analogue first
        ClickMenu("I/O", "Analogue")
        ClickMenu("I/O", "Digital")
        ClickControl("<SUBAPP>Digitals<ITEM>Digital 1<END>")
        Assert.True(WaitFor(Function() MainWindow.DataGridView_Setting.Rows.Count = 22))
        ' Row 6, column 2 shows EEPROM byte 2: an image with 33 there shows "33".
        Return OnUI(Function() CStr(MainWindow.DataGridView_Setting.Rows(6).Cells(2).Value))
    End Function

    Private Sub CloseImage()
        ImageMenu("Close")
        ' Close must clear the program's image-mode flag.
        Assert.False(CBool(Field(MainWindow, "ReadAndWriteToIXSAVIOImage")))
    End Sub

    <Fact>
    Public Sub CreateThenExportWritesTheCreatedImage()
        Dim Created As String = NewFile(), Exported As String = NewFile()
        ImageMenu("Create", Created)
        Assert.Contains(Path.GetFileName(Created), Banner())
        Assert.True(WaitFor(Function() MainWindow.RichTextBox_LCD.Text.Contains("Editing Profile.")))
        ' Create builds the image in memory only; nothing is written to disk until Export.
        Assert.False(File.Exists(Created))
        Dim Bytes = Image()
        Assert.Equal("OEMCO LTD.", Text.Encoding.ASCII.GetString(Bytes, 480, 10))
        Assert.Equal(16, Bytes(0))
        Assert.Equal({4, 210, 22, 46, 16, 50}, Bytes.Skip(384).Take(6).Select(Function(b) CInt(b)))
        ImageMenu("Export", Exported)
        Assert.Equal(Bytes, File.ReadAllBytes(Exported))
        CloseImage()
    End Sub

    <Fact>
    Public Sub AnImportedImageIsReadAndEditedOfflineBehindItsOwnPasskeys()
        ' 1025 bytes, because Visual Basic array bounds are inclusive.
        Dim Bytes(1024) As Byte
        Bytes(2) = 33
        ' The medium passkey 5678, split as 22*256 + 46.
        Bytes(386) = 5678 \ 256 : Bytes(387) = 5678 Mod 256
        Bytes(396) = 2 'inputs need the medium passkey
        Dim Imported As String = NewFile()
        File.WriteAllBytes(Imported, Bytes)
        ' A different value on the panel, so the grid reading of 33 or 9 shows which source is
        ' being read.
        Panel.EEPROM(2) = 9
        ImageMenu("Import", Imported)
        Assert.Contains(Path.GetFileName(Imported), Banner())
        Assert.Equal("33", DelayTimeOfDigital1())
        OnUI(Sub() MainWindow.DataGridView_Setting.Rows(6).Cells(2).Value = "44")
        Assert.True(WaitFor(Function() MainWindow.Button_Download_PreCheck.Visible))
        OnUI(Sub() MainWindow.Button_Download_PreCheck.PerformClick())
        EnterPasskey("5678")
        ' The edit lands only in the image buffer; further down, the panel byte is checked to
        ' still be 9.
        Assert.True(WaitFor(Function() Image()(2) = 44 And MainWindow.Visible))
        'The program takes the image's own acknowledgement on its next timer ticks
        Wait(500)
        Assert.Equal(9, Panel.EEPROM(2))
        ClickMenu("IXSAVIO", "Live")
        ' While an image is open, Live does not show the RTU panel.
        Assert.False(OnUI(Function() MainWindow.ManagedPanel_RTU.Visible))
        CloseImage()
        ' After closing, the grid reads the panel again, hence 9.
        Assert.Equal("9", DelayTimeOfDigital1())
    End Sub

    <Fact>
    Public Sub ExtractReadsThePanelIntoAnImageFile()
        For Address As Integer = 0 To PanelStandIn.IXSAVIOPanel.EEPROMSize - 1
            ' Fills every address with its own pattern: byte a is 7a Mod 256.
            Panel.EEPROM(Address) = CByte((Address * 7) Mod 256)
        Next
        ' The fill overwrote the 15 bytes from 384, so they are cleared again as the constructor
        ' left them.
        Array.Clear(Panel.EEPROM, 384, 15)
        Dim Extracted As String = NewFile()
        ImageMenu("Extract", Extracted)
        Assert.True(WaitFor(Function() File.Exists(Extracted), 20))
        ' Only the first EEPROMSize bytes of the file are compared.
        Assert.Equal(Panel.EEPROM, File.ReadAllBytes(Extracted).Take(PanelStandIn.IXSAVIOPanel.EEPROMSize))
    End Sub

    <Fact>
    Public Sub ProgramWritesTheImageToThePanelBehindItsMediumPasskey()
        Dim Bytes(1024) As Byte
        For Address As Integer = 0 To 767
            ' Byte a is (3a + 1) Mod 256 for each of the first 768 addresses.
            Bytes(Address) = CByte((Address * 3 + 1) Mod 256)
        Next
        Dim Imported As String = NewFile()
        File.WriteAllBytes(Imported, Bytes)
        ' Sets the panel passkey to 0*256 + 99, which is entered below as "99".
        Panel.EEPROM(386) = 0 : Panel.EEPROM(387) = 99
        ImageMenu("Import", Imported)
        Dim Seen As Integer = Messages.Count
        ImageMenu("Program")
        EnterPasskey("99")
        Assert.True(WaitFor(Function() Messages.Count > Seen, 30))
        Assert.Equal("IXSAVIO Image downloaded and System Rebooted", Messages.Last())
        ' The panel must have logged a record whose sixth byte is 19, the reason the Kapture tests
        ' show as System State Change.
        Assert.True(Panel.Log.Any(Function(r) r(5) = 19))
        For Address As Integer = 0 To 767
            ' Addresses 378-383, and the first three bytes of each 16-byte block from 403 up to
            ' 479 (403-405, 419-421 and so on), must read 0 rather than the file's byte. For
            ' example, address 378 holds 111 in the file.
            Dim Production As Boolean = (Address >= 378 And Address <= 383) Or (Address >= 403 And Address < 480 And (Address - 403) Mod 16 <= 2)
            Assert.Equal(If(Production, CByte(0), Bytes(Address)), Panel.EEPROM(Address))
        Next
        Assert.False(CBool(Field(MainWindow, "IXSAVIOImageAvailable")))
        'Let the program take the panel's answer to the reboot request before the next request
        Wait(1000)
    End Sub
End Class
