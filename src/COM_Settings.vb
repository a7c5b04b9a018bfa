Imports System.IO.Ports

Public Class COM_Settings

    Private Sub COM_Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'List the machine's serial ports; the box also takes a typed port name
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(SerialPort.GetPortNames())
        ' Shows the saved name even when it is missing from the listed ports.
        ComboBox1.Text = My.Settings.Port
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The name is saved before the open is tried, so a name that fails to open is still kept
        ' in the settings.
        My.Settings.Port = ComboBox1.Text
        My.Settings.Save()
        Try
            ' SerialPort does not allow PortName to change while the port is open, so it is closed
            ' first.
            If EARLForIXSAVIO.My_Port1.IsOpen Then EARLForIXSAVIO.My_Port1.Close()
            EARLForIXSAVIO.My_Port1.PortName = My.Settings.Port
            EARLForIXSAVIO.My_Port1.Open()
            Label1.Text = My.Settings.Port & " Open"
        Catch ex As Exception
            MsgBox("The COM port assigned is not valid. Check Connections!", MsgBoxStyle.Exclamation, "COM Settings")
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

End Class
