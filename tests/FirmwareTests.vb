Imports System.IO

<Collection("Program")>
Public Class FirmwareTests
    Implements IDisposable
    ''' <summary>
    ''' A fresh name per test instance, so one test's file is never read by another.
    ''' </summary>
    Private ReadOnly HexFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".hex")

    Public Sub New()
        Connect()
    End Sub

    'The firmware page stops the polls: leave it for the next test
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(HexFile)
        ClickMenu("IXSAVIO", "Manual")
    End Sub

    ''' <summary>An Intel HEX record (a data record unless Type says otherwise) with its checksum.</summary>
    Private Shared Function Record(Address As Integer, Data() As Byte, Optional Type As Byte = 0) As String
        ' Byte count, then address high and low byte, then type: address 300 gives 1 and 44.
        Dim Bytes = {CByte(Data.Length), CByte(Address \ 256), CByte(Address Mod 256), Type}.Concat(Data).ToArray()
        ' The checksum is the two's complement of the byte sum. Mod binds before minus, so for an
        ' end record {0,0,0,1} the sum 1 gives 256 - 1 = 255, "FF". A sum that is a multiple of
        ' 256 gives 256, which the outer Mod turns into 0.
        Return ":" & String.Concat(Bytes.Select(Function(b) b.ToString("X2"))) & ((256 - Bytes.Sum(Function(b) CInt(b)) Mod 256) Mod 256).ToString("X2")
    End Function

    Private Function DataLines(Count As Integer, Optional Length As Integer = 16) As String()
        Return Enumerable.Range(0, Count).Select(Function(i) Record(i * Length, Enumerable.Range(0, Length).Select(Function(b) CByte((i * Length + b * 5) Mod 256)).ToArray())).ToArray()
    End Function

    ''' <summary>The data bytes of the data records among Lines, in order.</summary>
    Private Shared Function DataBytes(Lines As IEnumerable(Of String)) As IEnumerable(Of Byte)
        ' Characters 1-2 hold the data length in hex, 7-8 the type, and data starts at 9. Only
        ' type 00 records count, so a type 5 record adds nothing to the expected bytes.
        Return Lines.Where(Function(l) l.Substring(7, 2) = "00").SelectMany(Function(l) Enumerable.Range(0, Convert.ToInt32(l.Substring(1, 2), 16)).Select(Function(b) Convert.ToByte(l.Substring(9 + b * 2, 2), 16)))
    End Function

    Private Sub SelectFile(Lines As IEnumerable(Of String))
        File.WriteAllLines(HexFile, Lines)
        ClickMenu("IXSAVIO", "Update")
        Assert.True(OnUI(Function() MainWindow.ManagedPanel_Diagnostic.Visible))
        ' The path is queued before the click that opens the firmware selection.
        Files.Enqueue(HexFile)
        OnUI(Sub() MainWindow.Button_SelectFirmware.PerformClick())
    End Sub

    Private Function Checks() As String()
        ' Each row becomes "name=value", with " (cross)" added when the value cell is red.
        Return OnUI(Function() MainWindow.DataGridView_FirmwareFile.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value) & "=" & CStr(r.Cells(2).Value) & If(r.Cells(2).Style.BackColor = Drawing.Color.Red, " (cross)", "")).ToArray())
    End Function

    <Fact>
    Public Sub AFileFailingACheckIsRefusedAndHelpShowsTheDocument()
        SelectFile(DataLines(2).Concat({":00000001FF", ";PIC24FJ64GA002", ";Built"}))
        ' Two data lines plus the end record give a line count of 3, and the two ";" lines give a
        ' comment count of 2; only the processor check fails.
        Assert.Equal({"Valid File=True", "End Of File=True", "Processor=PIC24FJ64GA002 (cross)", "Line Count=3", "Comment Count=2"}, Checks())
        Assert.EndsWith(" - Invalid File!", OnUI(Function() MainWindow.Label_FirmwareFile.Text))
        ' The panel holding the start control stays hidden while the file is refused.
        Assert.False(OnUI(Function() MainWindow.Panel14.Visible))
        OnUI(Sub() MainWindow.Button_FirmwareHelp.PerformClick())
        Assert.True(OnUI(Function() MainWindow.ManagedPanel_ReadMe.Visible))
        Assert.EndsWith(".pdf", OnUI(Function() MainWindow.Label4.Text))
    End Sub

    <Fact>
    Public Sub AValidFileGoesIntoTheBootloaderWithAResendAsked()
        Dim Lines = DataLines(50)
        SelectFile(Lines.Concat({":00000001FF", ";PIC24HJ128GP510A", ";Built"}))
        Assert.DoesNotContain(Checks(), Function(c) c.EndsWith("(cross)"))
        Assert.True(OnUI(Function() MainWindow.Panel14.Visible))
        StartPanel(Bootloader:=True)
        Panel.ResendPacket = 0
        OnUI(Sub() MainWindow.Button_Start.PerformClick())
        Assert.False(OnUI(Function() MainWindow.Panel1_SideBarApp.Visible))
        Assert.True(WaitFor(Function() MainWindow.Label_RTUFirmwareStatus.Text = "IXSAVIO Control Panel Detected, Bootloader Active", 15))
        Assert.True(WaitFor(Function() Not Panel.Bootloader And MainWindow.Panel1_SideBarApp.Visible, 30))
        Assert.Equal("No File Selected", OnUI(Function() MainWindow.Label_FirmwareFile.Text))
        ' 50 lines of 16 bytes make 800 data bytes, which need at least two packets.
        Assert.True(Panel.FirmwarePackets.Count >= 2)
        Assert.Equal(DataBytes(Lines), Panel.Firmware.SelectMany(Function(p) p.Value))
        StartPanel()
    End Sub

    <Fact>
    Public Sub LongRecordsAndARecordOfAnotherTypeGoWhole()
        'Forty 32-byte lines fill a packet; a start address record (type 5) among them is skipped
        Dim Lines = DataLines(45, 32).ToList()
        ' Goes in after the third data line, at address 0; DataBytes leaves it out of the expected
        ' bytes.
        Lines.Insert(3, Record(0, {0, 0, 2, 0}, 5))
        SelectFile(Lines.Concat({":00000001FF", ";PIC24HJ128GP510A", ";Built"}))
        StartPanel(Bootloader:=True)
        OnUI(Sub() MainWindow.Button_Start.PerformClick())
        Assert.True(WaitFor(Function() Not Panel.Bootloader And MainWindow.Panel1_SideBarApp.Visible, 30))
        Assert.Equal(DataBytes(Lines), Panel.Firmware.SelectMany(Function(p) p.Value))
        StartPanel()
    End Sub
End Class
