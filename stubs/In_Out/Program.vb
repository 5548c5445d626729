' Stand-in for In_Out.exe, the program that Up_InOut updates and starts: it only notes in In_Out.log beside
' itself that it was started, with its product version (set at build time with -p:Version=...).
Module Program
    Sub Main()
        Dim exe = Reflection.Assembly.GetExecutingAssembly().Location
        Dim version = FileVersionInfo.GetVersionInfo(exe).ProductVersion
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(exe), "In_Out.log"), "In_Out " & version & " started" & Environment.NewLine)
    End Sub
End Module
