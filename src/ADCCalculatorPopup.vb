Public Class ADCCalculatorPopup

End Class
