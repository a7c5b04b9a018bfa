Public Class IXSAVIO_AdvancedConsole

    'Set by the development key: every frame is then logged as its bytes
    Public AdvancedConsoleShowBytes As Boolean = False

End Class
