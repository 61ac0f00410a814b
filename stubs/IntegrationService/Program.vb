' Starts the stand-in integration service (see IntegrationService.vb) at the address of its
' App.config and serves it until the process is stopped.
Module Program
    Sub Main()
        Dim settings = Configuration.ConfigurationManager.AppSettings
        Dim usersFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, settings("UsersFile"))
        Dim host = IntegrationService.Start(settings("Address"), usersFile)
        Console.WriteLine("Serving " & settings("Address"))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
