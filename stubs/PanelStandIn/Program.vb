' STAND-IN: runs the IXSAVIO panel stand-in on a serial port until it is stopped.
' PanelStandIn.exe PORT [--image FILE] [--id A,B,C] [--bootloader]
Module Program
    Sub Main(Args() As String)
        Dim Image As String = Nothing, ID() As Byte = Nothing
        For i As Integer = 1 To Args.Length - 1
            If Args(i) = "--image" Then Image = Args(i + 1)
            If Args(i) = "--id" Then ID = Args(i + 1).Split(","c).Select(Function(b) CByte(b)).ToArray()
        Next
        Dim Panel As New IXSAVIOPanel(Args(0), Image, ID, Args.Contains("--bootloader"))
        Panel.Start()
        Console.WriteLine("IXSAVIO panel stand-in on " & Args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
