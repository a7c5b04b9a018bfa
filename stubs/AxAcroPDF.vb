' STAND-IN: Adobe Reader's ActiveX PDF viewer (AxAcroPDFLib.AxAcroPDF) is a renderer that cannot be
' had here. This plain control keeps only the members the program calls and shows which file and
' which page is open; it renders nothing.
Namespace Global.AxAcroPDFLib
Public Class AxAcroPDF
    Inherits Label

    Private FileName As String = ""
    Private Page As Integer = 1

    Public Property src As String
        Get
            Return FileName
        End Get
        Set(value As String)
            FileName = value
            Page = 1
            ShowPage()
        End Set
    End Property

    Public Sub gotoFirstPage()
        Page = 1
        ShowPage()
    End Sub

    Public Sub gotoNextPage()
        Page += 1
        ShowPage()
    End Sub

    Public Sub gotoPreviousPage()
        If Page > 1 Then Page -= 1
        ShowPage()
    End Sub

    Private Sub ShowPage()
        Text = FileName & Environment.NewLine & "Page " & Page.ToString
    End Sub
End Class
End Namespace
