''' <summary>
''' Passkey dialog that gates a pending action on EARLForIXSAVIO. GetPasskeyFromIXSAVIO unpacks
''' three 16-bit passkeys and nine slot values from a received byte buffer. Passkey_Expected, set by
''' other code, selects which passkey the typed number must match. A match, or the MasterKey
''' setting, runs the schedule update, programming or download, in that priority; a mismatch clears
''' both request flags.
''' </summary>
Public Class SubmitPassword

    Public Passkey_Entered As UInt16
    Public IXSAVIO_Passkeys(9) As Byte
    Public Passkey_Expected As UInt16
    Public Passkey_Low, Passkey_Medium, Passkey_High As Integer

    Public Passkey_RequestInfo As Boolean = False
    Public Sub GetPasskeyFromIXSAVIO(USBDataBytes() As Byte)
        ' Big-endian: bytes 6=1 and 7=44 give 1*256+44 = 300; the buffer needs at least 21 bytes,
        ' as the loop reads up to index 20.
        Passkey_Low = USBDataBytes(6) * 256 + USBDataBytes(7)
        Passkey_Medium = USBDataBytes(8) * 256 + USBDataBytes(9)
        Passkey_High = USBDataBytes(10) * 256 + USBDataBytes(11)
        For i As Integer = 0 To 8
            IXSAVIO_Passkeys(i) = USBDataBytes(i + 12)
            ' Values above 3 become 0, so every slot stays within 0..3.
            If IXSAVIO_Passkeys(i) > 3 Then
                IXSAVIO_Passkeys(i) = 0
            End If
        Next
    End Sub


    Private Sub Button_Submit_Click(sender As Object, e As EventArgs) Handles Button_Submit.Click

        Try
            ' Empty, non-numeric, negative or above-65535 text throws and is rejected here.
            Passkey_Entered = Convert.ToUInt16(TextBox1.Text)
        Catch ex As Exception
            TextBox1.Clear()
            MsgBox("Invalid Passkey")
            Exit Sub
        End Try

        ' With Passkey_Expected outside 1..3, only the MasterKey comparison can pass.
        If ((Passkey_Expected = 1) And Passkey_Entered = Passkey_Low) Or
            (Passkey_Expected = 2 And Passkey_Entered = Passkey_Medium) Or
            (Passkey_Expected = 3 And Passkey_Entered = Passkey_High) Or
            CStr(Passkey_Entered) = My.Settings.MasterKey Then 'Master key: none unless the setting holds one

            If EARLForIXSAVIO.SubmitSchedule = True Then
                EARLForIXSAVIO.UpdateSchedule()
            Else
                If EARLForIXSAVIO.ProgrammingRequest = True Then
                    EARLForIXSAVIO.IXSAVIO_Program()
                Else
                    EARLForIXSAVIO.Button_DownloadSettings_AfterPasskey()
                End If
            End If
        Else
            EARLForIXSAVIO.SubmitSchedule = False
            EARLForIXSAVIO.ProgrammingRequest = False
            MsgBox("Passkey entered does not allow rights to change settings")
        End If

        EARLForIXSAVIO.Show()
        Close()
    End Sub

    Private Sub SubmitPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = EARLForIXSAVIO.MainPanelBackColor
        EARLForIXSAVIO.FormatLabel(Label_Password)
        EARLForIXSAVIO.FormatTexbox(TextBox1)
        EARLForIXSAVIO.FormatButton_StandardFormattingOfDockedButton(Button_Submit)


    End Sub
End Class
