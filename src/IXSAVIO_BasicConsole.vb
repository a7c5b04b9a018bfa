''' <summary>
''' Console form whose text box the Clear menu item empties and reseeds with a ready line; two other
''' menu items set or reset a public flag for polling messages.
''' </summary>
Public Class IXSAVIO_BasicConsole

    ''' <summary>
    ''' Starts False, so polling messages count as shown until the hide item is clicked; nothing in
    ''' this form reads the flag.
    ''' </summary>
    Public Hide_Polling_Message As Boolean = False
    Private Sub IXSAVIO_BasicConsole_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ClearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearToolStripMenuItem.Click
        RichTextBox1.Clear()
        RichTextBox1.AppendText("> IXSAVIO RTU Ready..." & Environment.NewLine)
    End Sub

    Private Sub HidePollingMessageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HidePollingMessageToolStripMenuItem.Click
        Hide_Polling_Message = True
    End Sub

    Private Sub ShowPollingMessagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowPollingMessagesToolStripMenuItem.Click
        Hide_Polling_Message = False
    End Sub

End Class
