' Stand-in for the suite's other programs that import.exe starts: Menu.exe (the suite's main menu)
' and OldVerIn.exe (the old-version export). It does none of their work and makes up no data: it
' writes one line naming itself, its own folder and its arguments, to standard output and to
' <name>.log beside itself, then ends.
Module StandIn
    Sub Main()
        Dim exe As String = Reflection.Assembly.GetEntryAssembly().Location
        Dim line As String = Path.GetFileName(exe) & " stand-in started in " & Path.GetDirectoryName(exe) & " with arguments: " & Command()
        Console.WriteLine(line)
        File.AppendAllText(Path.ChangeExtension(exe, ".log"), line & Environment.NewLine)
    End Sub
End Module
