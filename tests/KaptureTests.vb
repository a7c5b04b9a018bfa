Imports System.IO

<Collection("Program")>
Public Class KaptureTests

    Public Sub New()
        Connect()
    End Sub

    ''' <summary>A panel with the device ID given and these records (year, month, day, hour, minute, reason, value).</summary>
    Private Sub PanelWith(ID() As Byte, ParamArray Records()() As Integer)
        StartPanel(ID:=ID)
        For Each Record In Records
            ' Eight bytes per record: the six given fields, then the value high byte first, so 300
            ' becomes 1 and 44.
            Panel.Log.Add({CByte(Record(0)), CByte(Record(1)), CByte(Record(2)), CByte(Record(3)), CByte(Record(4)), CByte(Record(5)), CByte(Record(6) \ 256), CByte(Record(6) Mod 256)})
        Next
        NextPollAnswered()
    End Sub

    ''' <summary>Waits for the next poll and its answer, so that no poll of the panel that went is on the line.</summary>
    Private Sub NextPollAnswered()
        Assert.True(WaitFor(Function() CInt(Field(MainWindow, "pingfeedback")) < 3, 15))
        ' Waiting for the drop first means the 5 seen next comes from a new poll, not one left
        ' over from before.
        Assert.True(WaitFor(Function() CInt(Field(MainWindow, "pingfeedback")) = 5, 15))
    End Sub

    Private Sub KaptureConnect()
        ' Cleared first, so the wait below cannot pass on the text left by an earlier connect.
        OnUI(Sub() MainWindow.Label_KaptureCount.Text = "")
        ClickMenu("Kapture", "Connect")
        Assert.True(WaitFor(Function() MainWindow.ManagedPanel_Kapture.Visible And MainWindow.Label_KaptureCount.Text.StartsWith("Total Records")))
    End Sub

    Private Function Records() As String()
        ' The grid's blank new row is skipped; each remaining row joins its cell values with "|".
        Return OnUI(Function() MainWindow.DataGridView_Kapture.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray())
    End Function

    Private Sub ReadRange(Record As String, Count As String)
        OnUI(Sub()
                 MainWindow.TextBox1.Text = Record
                 MainWindow.TextBox3.Text = Count
                 MainWindow.Button_KaptureRecordRange.PerformClick()
             End Sub)
    End Sub

    Private Function Many(Count As Integer) As Integer()()
        ' Record i falls on day 1 + i\24 at hour i Mod 24, with reason 5 and value i; for example,
        ' i = 30 is day 2 at 06:00. Because the value equals the index, Shows can check the first
        ' row.
        Return Enumerable.Range(0, Count).Select(Function(i) New Integer() {26, 1, 1 + i \ 24, i Mod 24, 0, 5, i}).ToArray()
    End Function

    <Fact>
    Public Sub ConnectShowsTheCountIndexAndDeviceID()
        PanelWith({1, 2, 3}, {26, 12, 1, 8, 0, 19, 7}, {26, 12, 1, 9, 0, 0, 1})
        KaptureConnect()
        ' Two records give a total of 2 and a current index of 2.
        Assert.Equal("Total Records 2" & Environment.NewLine & "Current Index 2", OnUI(Function() MainWindow.Label_KaptureCount.Text))
        Assert.Equal("1 - 2 - 3", OnUI(Function() MainWindow.Label_DeviceID.Text))
        Assert.True(OnUI(Function() MainWindow.Panel_KaptureReadRecords.Visible And MainWindow.DataGridView_Kapture.Visible))
        Panel.Log.Add({26, 12, 1, 10, 0, 1, 0, 1})
        OnUI(Sub() MainWindow.Button_KaptureGetCount.PerformClick())
        Assert.True(WaitFor(Function() MainWindow.Label_KaptureCount.Text.StartsWith("Total Records 3")))
        OnUI(Sub() MainWindow.Button_GetEEPROMDeviceID.PerformClick())
        Assert.True(WaitFor(Function() MainWindow.Label_DeviceID.Text = "1 - 2 - 3"))

        ' With no ID, the label reads 255 three times and the record controls stay hidden.
        PanelWith(Nothing)
        KaptureConnect()
        Assert.Equal("255 - 255 - 255", OnUI(Function() MainWindow.Label_DeviceID.Text))
        Assert.False(OnUI(Function() MainWindow.Panel_KaptureReadRecords.Visible Or MainWindow.DataGridView_Kapture.Visible))
    End Sub

    <Fact>
    Public Sub ARangeOfRecordsIsShownNewestFirstWithItsReasons()
        ' Indexes run from 0, so these four records are 0 to 3. The last value, 11*1024 + 8*32 +
        ' 15 = 11535, is shown below as 11/8/15.
        PanelWith({1, 2, 3}, {26, 3, 4, 5, 6, 2, 1}, {26, 12, 1, 8, 5, 19, 7}, {26, 12, 2, 9, 0, 18, 300}, {26, 12, 3, 10, 0, 11, 11 * 1024 + 8 * 32 + 15})
        KaptureConnect()
        ' Starting at record 3 and counting 3 back gives records 3, 2 and 1, newest first.
        ReadRange("3", "3")
        Assert.True(WaitFor(Function() Records().Length = 3))
        Assert.Equal("Records 3 To 1", OnUI(Function() MainWindow.Label_KapturePageInfo.Text))
        Assert.Equal({"3/12/26|10:00|ISO Code|11/8/15", "2/12/26|09:00|Panel Temperature|26.9" & ChrW(186) & "C", "1/12/26|08:05|System State Change|System Running"}, Records())
        ReadRange("2", "40")
        Assert.True(WaitFor(Function() Records().Length = 3))
        ' Only records 2, 1 and 0 exist from record 2 down, so the count of 40 is cut to 3 in its
        ' box.
        Assert.Equal("3", OnUI(Function() MainWindow.TextBox3.Text))
        Assert.Equal("4/3/26|05:06|Digital Input 3|1", Records().Last())
        Dim Seen As Integer = Messages.Count
        ReadRange("two", "3")
        ' A non-numeric start is refused with one message.
        Assert.Equal("Error! Invalid values entered", WaitMessages(Seen + 1).Last())
    End Sub

    ''' <summary>Waits until the page shows the records between Newest and Oldest, newest first.</summary>
    Private Function Shows(Newest As Integer, Oldest As Integer) As Boolean
        ' The first row must end with the newest index, which holds because Many stores each
        ' record's index as its value.
        Return WaitFor(Function() MainWindow.Label_KapturePageInfo.Text = "Records " & Newest & " To " & Oldest And Records().Length = Newest - Oldest + 1 AndAlso Records().First().EndsWith("|" & Newest))
    End Function

    <Fact>
    Public Sub PrevAndNextPageByTwentyFiveAndWrap()
        PanelWith({1, 2, 3}, Many(60))
        KaptureConnect()
        ' 60 records, indexes 0 to 59; each page moves by 25.
        ReadRange("59", "25")
        Assert.True(Shows(59, 35))
        OnUI(Sub() MainWindow.Button_Kapture_Prev.PerformClick())
        Assert.True(Shows(34, 10))
        OnUI(Sub() MainWindow.Button_Kapture_Prev.PerformClick())
        ' Only 10 records remain below 10, so this page is short.
        Assert.True(Shows(9, 0))
        OnUI(Sub() MainWindow.Button_Kapture_Next.PerformClick())
        ' Next from the page 9 to 0 returns to 34 to 10.
        Assert.True(Shows(34, 10))
        OnUI(Sub() MainWindow.TextBox1.Text = "24")
        OnUI(Sub() MainWindow.Button_Kapture_Prev.PerformClick())
        ' Going back 25 from 24 wraps to the top of the index range instead of stopping at 0.
        Assert.True(WaitFor(Function() MainWindow.Label_KapturePageInfo.Text = "Records 262143 To 262119"))
        ' Gives the wrapped read time to finish before Next is pressed.
        Wait(500)
        OnUI(Sub() MainWindow.Button_Kapture_Next.PerformClick())
        ' Next from the wrapped page lands on 24 to 0.
        Assert.True(Shows(24, 0))
    End Sub

    <Fact>
    Public Sub DownloadAllWritesEveryRecordToTheFile()
        PanelWith({1, 2, 3}, {26, 12, 1, 8, 5, 19, 7}, {26, 12, 1, 9, 0, 5, 456}, {26, 12, 2, 23, 59, 18, 300}, {26, 12, 3, 0, 1, 7, 65535})
        Dim Saved As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        ' Queued ahead of the menu click: the export takes a Yes answer and then this file name.
        Answers.Enqueue(DialogResult.Yes)
        Files.Enqueue(Saved)
        Dim Seen As Integer = Messages.Count
        ClickMenu("Kapture", "Download All")
        ' Waits for two new messages, the last of which is the export result.
        Assert.True(WaitFor(Function() Messages.Count > Seen + 1, 60))
        Assert.Equal("File Export Completed", Messages.Last())
        ' Index 0, with reason 19 and value 7, is written as "System State Change,System Running";
        ' value 456 with reason 5 is written as it stands.
        Assert.Equal({"Index,Date,Time,Reason,Value", "0,1/12/26,08:05,System State Change,System Running", "1,1/12/26,09:00,Analogue Input 1,456",
                      "2,2/12/26,23:59,Panel Temperature,26.9", "3,3/12/26,00:01,Analogue Input 3,65535"}, File.ReadAllLines(Saved))
        File.Delete(Saved)
        ' After the export, the port is back at 9600 baud and both timers are running again.
        Assert.True(OnUI(Function() MainWindow.My_Port1.BaudRate = 9600 And MainWindow.Timer_10ms.Enabled And MainWindow.Timer_1s.Enabled))
        Panel.EEPROM(2) = 12
        NextPollAnswered()

        'A record the export cannot write (a state with no name) is reported, not a completed export
        Panel.Log.Add({26, 12, 4, 0, 0, 19, 0, 200})
        Answers.Enqueue(DialogResult.Yes)
        Files.Enqueue(Saved)
        Seen = Messages.Count
        ClickMenu("Kapture", "Download All")
        Assert.True(WaitFor(Function() Messages.Count > Seen + 1, 60))
        Assert.StartsWith("File Export Failed", Messages.Last())
        File.Delete(Saved)
        NextPollAnswered()
    End Sub

    <Fact>
    Public Sub EraseEmptiesTheLog()
        PanelWith({1, 2, 3}, Many(5))
        Dim Seen As Integer = Messages.Count
        ClickMenu("Kapture", "Erase")
        Assert.Equal("Kapture Memory Erased", WaitMessages(Seen + 1).Last())
        Assert.True(WaitFor(Function() Panel.Log.Count = 0))
        'The message comes before the panel's answer: give the answer time to arrive
        Wait(500)
        KaptureConnect()
        ' A new connect after the erase must report no records.
        Assert.StartsWith("Total Records 0", OnUI(Function() MainWindow.Label_KaptureCount.Text))
    End Sub
End Class
