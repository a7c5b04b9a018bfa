''' <summary>
''' Its OK and Cancel buttons close the dialog through EARLForIXSAVIO.CloseADCPopUp, passing True
''' and False respectively.
''' </summary>
Public Class ADCCalculatorPopup

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        EARLForIXSAVIO.CloseADCPopUp(True)
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        EARLForIXSAVIO.CloseADCPopUp(False)
    End Sub

End Class
