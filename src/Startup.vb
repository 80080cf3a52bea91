''' <summary>
''' The program's start: reads config.txt, runs the login screen, and releases the scanner when the
''' program ends.
''' </summary>
Module Startup

    <STAThread()> _
    Public Sub Main()
        Config.DBConnect()
        Application.Run(New frmLogin)
        Scanning.TermReader()
    End Sub

End Module
