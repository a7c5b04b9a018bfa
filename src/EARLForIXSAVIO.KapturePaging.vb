Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox

    Private Sub Button_Kapture_Prev_Click(sender As Object, e As EventArgs) Handles Button_Kapture_Prev.Click
        Dim startRecordNumberToDownload As UInt32
        Dim endRecordNumberToDownload As Byte

        Try
            startRecordNumberToDownload = Convert.ToUInt32(TextBox1.Text)
            endRecordNumberToDownload = Convert.ToByte(TextBox3.Text)
        Catch exp As Exception
            ' Convert throws on empty, non-numeric, negative or overflowing text (TextBox3 above
            ' 255). An unreadable start falls back to the first block; a readable one is kept.
            If Not UInt32.TryParse(TextBox1.Text, startRecordNumberToDownload) Then startRecordNumberToDownload = 24
            endRecordNumberToDownload = 25
        End Try

        'If selected record is below 25 then send the microcontroller to last maximum record number i.e 262143
        'Else it will be the previous block
        endRecordNumberToDownload = 25

        If startRecordNumberToDownload < 25 Then
            startRecordNumberToDownload = 262143
            endRecordNumberToDownload = 25
        Else
            startRecordNumberToDownload = startRecordNumberToDownload - 25
            endRecordNumberToDownload = 25
            ' Near the bottom, the TextBox3 value shrinks to start + 1 so the range stops at
            ' record 0. For example, 40 becomes start 15 with 16.
            If (startRecordNumberToDownload < 25) Then
                endRecordNumberToDownload = startRecordNumberToDownload + 1
            End If
        End If

        ' The boxes hold the paging state that the next press reads.
        TextBox1.Text = startRecordNumberToDownload.ToString()
        TextBox3.Text = endRecordNumberToDownload.ToString()

        ' Simulate the click event
        Button_KaptureRecordRange_Click(sender, e)
    End Sub

    Private Sub Button_Kapture_Next_Click(sender As Object, e As EventArgs) Handles Button_Kapture_Next.Click
        Dim startRecordNumberToDownload As UInt32

        Try
            startRecordNumberToDownload = Convert.ToUInt32(TextBox1.Text)
        Catch exp As Exception
            ' Unreadable text counts as 0, so this press lands on 25.
            startRecordNumberToDownload = 0
        End Try

        'If selected record is 262143 then wrap around to the first block
        'Else it will be the next block
        If startRecordNumberToDownload = 262143 Then
            ' 24 with 25 is the first block, the same block Prev falls back to.
            startRecordNumberToDownload = 24
        Else
            startRecordNumberToDownload = startRecordNumberToDownload + 25
        End If

        TextBox1.Text = startRecordNumberToDownload.ToString()
        TextBox3.Text = "25"

        ' Simulate the click event
        Button_KaptureRecordRange_Click(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
