'Stand-in for the game client RobloxApp.exe, which this machine lacks (not the real client):
'it writes the command line it was started with to RobloxApp.log beside itself and to
'standard output, and does nothing else.
Module RobloxApp
    Sub Main()
        Console.WriteLine(Environment.CommandLine)
        IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RobloxApp.log"), Environment.CommandLine & vbLf)
    End Sub
End Module
