' Downloads a block of raw bytes from the serial port into the shared Kapture_Bytes buffer and
' then writes them out as a CSV file. The download worker stops both timers, reopens My_Port1 at
' 56000 baud and appends every byte it receives at index KaptureBaseByte, updating progress as it
' goes. When it finishes, its completed handler starts the export worker and then puts the port
' back at 9600 baud with the DataReceived handler attached, and restarts the timers. The export
' worker reads KaptureBaseByte as the byte count and turns each 8-byte record into one CSV row.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label_KaptureCount As Label
    Friend WithEvents SaveKaptureLog As SaveFileDialog
    Friend WithEvents Label17 As Label
    Friend WithEvents BW_ExportToFile As System.ComponentModel.BackgroundWorker

    Private Sub BW_Continousdata_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BW_Continousdata.DoWork

        Dim ErrorVal As Boolean
        Dim ErrorCount As UInteger
        Dim KaptureValue As Decimal
        Dim KaptureValueText As String

        Timer_10ms.Stop()
        Timer_1s.Stop()
        ' KaptureBaseByte is both the write index here and the byte count that the export later
        ' reads, so it has to start at zero.
        KaptureBaseByte = 0
        If My_Port1.IsOpen Then
            My_Port1.DiscardInBuffer()
            My_Port1.Close()
        End If

        My_Port1.BaudRate = 56000
        My_Port1.ReadBufferSize = 2097144
        My_Port1.ReadTimeout = 2000
        ' Code page 28591 maps each byte value 0-255 to exactly one character, so the bytes
        ' survive the trip through a string and back unchanged.
        My_Port1.Encoding = System.Text.Encoding.GetEncoding(28591)

        My_Port1.Open()

        ErrorVal = False
        ErrorCount = 0
        ' The loop ends when any exception is caught or when ErrorCount reaches 999999, and
        ' ErrorCount only reaches that after that many polls in a row return nothing.
        Do While ErrorVal = False
            Try
                ErrorCount = ErrorCount + 1
                If ErrorCount = 999999 Then
                    ErrorVal = True
                End If
                Dim Message = My_Port1.ReadExisting
                Dim ByteArray() As Byte = System.Text.Encoding.GetEncoding(28591).GetBytes(CType(Message, Char()), 0, Message.Length)
                If Message.Length > 0 Then

                    ErrorCount = 0
                    For c As Integer = 0 To Message.Length - 1
                        Kapture_Bytes(KaptureBaseByte) = ByteArray(c)
                        KaptureBaseByte += 1

                    Next

                    ' This is the fill percentage of a 2097144-byte buffer. For example, 1048572
                    ' bytes gives 50.0.
                    KaptureValue = KaptureBaseByte / 2097144 * 100
                    UpdateProgressBar_threadsafe(ProgressBar2, Convert.ToInt32(KaptureValue))

                    KaptureValueText = Format(KaptureValue, "0.0")
                    UpdateLabelText_threadsafe(Label17, KaptureValueText & "% completed")

                End If
            Catch ex As Exception
                ErrorVal = True
            End Try
        Loop


    End Sub


    Private Sub BW_Continousdata_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BW_Continousdata.RunWorkerCompleted
        ' This handler runs after the download loop has exited, so Kapture_Bytes and
        ' KaptureBaseByte are complete when the export starts.
        Label_KaptureCount.Text = "Download complete, Exporting to File"

        BW_ExportToFile.RunWorkerAsync()

        Try
            My_Port1.Close()
        Catch ex As Exception
            ' already closed
        End Try

        My_Port1.BaudRate = 9600
        My_Port1.ReadTimeout = 50
        AddHandler My_Port1.DataReceived, AddressOf My_Port1DataRX

        Try
            My_Port1.Open()
        Catch ex As Exception
        End Try

        Timer_10ms.Start()
        Timer_1s.Start()

        KaptureScreenConfigureAfterDownload()

    End Sub

    Private Sub BW_ExportToFile_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BW_ExportToFile.DoWork

        Dim DateText As String
        Dim TimeText As String
        Dim EventText As String
        Dim CSVString = ""
        Dim DataFileLoc As String
        Dim IntCounter As Double
        Dim KaptureCounter As UInteger
        Dim Year As String
        Dim Month As String
        Dim Day As String
        Dim Hour As Byte
        Dim Minute As Byte
        Dim Reason As Byte
        Dim Value As UShort
        Dim kStr As String

        ' Any existing file is deleted first, because every row below is appended.
        DataFileLoc = SaveKaptureLog.FileName
        If (System.IO.File.Exists(DataFileLoc) = True) Then
            System.IO.File.Delete(DataFileLoc)
        End If

        CSVString = "Index" & "," & "Date" & "," & "Time" & "," & "Reason" & "," & "Value" & Environment.NewLine
        System.IO.File.AppendAllText(DataFileLoc, CSVString)

        ' This gives the number of whole 8-byte records minus one. For example, 20 bytes gives
        ' Int(2.5)-1 = 1, so records 0 and 1 are written and the last 4 bytes are ignored. With
        ' zero bytes the loop does not run.
        IntCounter = Int(KaptureBaseByte / 8) - 1
        For LoopCounter As Double = 0 To IntCounter
            ' Record layout: year, month and day bytes, then hour, minute, reason, and a
            ' big-endian 16-bit value. For example, 0x01 0x2C gives 300.
            KaptureCounter = LoopCounter * 8
            Year = Kapture_Bytes(KaptureCounter).ToString
            Month = Kapture_Bytes(KaptureCounter + 1).ToString
            Day = Kapture_Bytes(KaptureCounter + 2).ToString
            Hour = Kapture_Bytes(KaptureCounter + 3)
            Minute = Kapture_Bytes(KaptureCounter + 4)
            Reason = Kapture_Bytes(KaptureCounter + 5)
            Value = (Kapture_Bytes(KaptureCounter + 6) * 256) + Kapture_Bytes(KaptureCounter + 7)

            DateText = Day & "/" & Month & "/" & Year
            TimeText = Format(Hour, "00") & ":" & Format(Minute, "00")
            ' Records whose year byte is 100 or more are skipped, but LoopCounter still advances,
            ' so the Index column can have gaps.
            If (Convert.ToByte(Year) < 100) Then

                ' Reason is capped at 20 before it indexes KaptureCode.
                If (Reason > 20) Then
                    Reason = 20
                End If

                EventText = LoopCounter.ToString & "," & DateText & "," & TimeText & "," & KaptureCode(Reason) & ","
                ' Reason 19 uses Value as an index into SystemStates. Reason 18 subtracts the
                ' kelvin-to-Celsius offset, so 300 becomes "26.9".
                If (Reason = 19) Then
                    EventText += SystemStates(Value)
                ElseIf (Reason = 18) Then
                    kStr = Format(Value - 273.15, "0.0")
                    EventText += kStr
                Else
                    EventText += Value.ToString
                End If

                EventText += Environment.NewLine
                System.IO.File.AppendAllText(DataFileLoc, EventText)
            End If

        Next LoopCounter

    End Sub

    Private Sub BW_ExportToFile_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BW_ExportToFile.RunWorkerCompleted
        ' e.Error is set when DoWork threw, for example because the file could not be written.
        If e.Error Is Nothing Then
            MsgBox("File Export Completed")
        Else
            MsgBox("File Export Failed" & Environment.NewLine & e.Error.Message)
        End If
    End Sub

End Class
