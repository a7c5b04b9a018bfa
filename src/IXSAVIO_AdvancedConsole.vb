Public Class IXSAVIO_AdvancedConsole

    'Set by the development key (the master key in the settings): every frame is then logged as its bytes
    Public AdvancedConsoleShowBytes As Boolean = False

    Private Sub Button_SubmitDevelopmentKey_Click(sender As Object, e As EventArgs) Handles Button_SubmitDevelopmentKey.Click
        Dim Key As UInt16
        If UInt16.TryParse(TextBox_DevelopmentKey.Text, Key) AndAlso CStr(Key) = My.Settings.MasterKey Then
            AdvancedConsoleShowBytes = True
        Else
            MsgBox("Invalid Development Key")
        End If
        TextBox_DevelopmentKey.Clear()
    End Sub

End Class
