' Does the CAD system's part and no more: installs the add-in's home folder as the installer would, opens the
' drawing named on the command line in the CAD stand-in, loads the add-in, runs the menu callback named on the
' command line, saves the drawing and unloads the add-in.
' Aufruf: Example.exe <Zeichnung> [Callback, z.B. anCreate]
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.WriteLine("Aufruf: Example.exe <Zeichnung> [Callback]")
            Return 2
        End If
        Dim source = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "home")
        Dim home = Path.Combine(Path.GetTempPath(), "tordator-home-" & Guid.NewGuid().ToString("N"))
        For Each f In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target = Path.Combine(home, f.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SOLDAFEN-SOLUTION\TORDATOR 2010").SetValue("home", home)
        Console.WriteLine("Home: " & home)

        Dim app As New LanroLio.LanroLio()
        Dim doc = app.OpenDoc6(Path.GetFullPath(args(0)), 3, 0, "", 0, 0)
        Dim tool As New TORDATOR.ReportTool()
        If Not tool.ConnectToSW(app, 1) Then
            Console.WriteLine("ConnectToSW: False (Lizenz verweigert). Log: " & home & "/log/tordator.log")
            Return 1
        End If
        If args.Length > 1 Then app.RunCommand(args(1))
        doc.Save()
        tool.DisconnectFromSW()
        Console.WriteLine("Gespeichert: " & args(0))
        Return 0
    End Function
End Module
