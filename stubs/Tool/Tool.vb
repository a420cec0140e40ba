' Stand-in for the firmware tools that the diagnostics program starts from its working folder
' (LoadApp.exe, LoadDlg.exe, HIDBootloader.exe, LoadTest.exe): stubs/run copies this program under
' each of those names. It does no firmware work: it prints the name it was started under, adds
' that name as a line to tools.log in its working folder, and exits.
Module Tool
    Sub Main()
        Dim name As String = Path.GetFileName(Environment.GetCommandLineArgs()(0))
        Console.WriteLine(name)
        File.AppendAllText("tools.log", name & vbLf)
    End Sub
End Module
