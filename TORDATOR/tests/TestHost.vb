' Test host: does the CAD system's part for the tests. It installs a copy of the home folder as the installer
' would, opens a drawing in the CAD stand-in and does what ReportTool.ConnectToSW does after the licence check.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module TestHost
    Public ReadOnly Here As String = AppDomain.CurrentDomain.BaseDirectory

    ' Kopie des Home-Ordners in einem Temp-Ordner, Registry-Wert "home" darauf.
    Function InstallHome() As String
        Dim home = Path.Combine(Path.GetTempPath(), "tordator-home-" & Guid.NewGuid().ToString("N"))
        For Each f In Directory.GetFiles(Path.Combine(Here, "home"), "*", SearchOption.AllDirectories)
            Dim target = Path.Combine(home, f.Substring(Path.Combine(Here, "home").Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SOLDAFEN-SOLUTION\TORDATOR 2010").SetValue("home", home)
        Return home
    End Function

    ' Startet das Add-in hinter der Lizenzprüfung auf einer Kopie der Zeichnung aus tests/data.
    Function Start(Optional drawing As String = "sample.drw") As ReportTool
        InstallHome()
        Dim copy = Path.Combine(Path.GetTempPath(), "tordator-" & Guid.NewGuid().ToString("N") & ".drw")
        File.Copy(Path.Combine(Here, "data", drawing), copy)
        Dim app As New LanroLio.LanroLio()
        app.OpenDoc6(copy, 3, 0, "", 0, 0)
        theApp = app
        initGlobalVars()
        setNLSLanguage()
        hideFlagsA = True
        hideFlagsB = True
        hideFlagsX = True
        pmpInsert = New PMHInsert()
        pmpReport = New PMHReport()
        pmpReportExcel = New PMHReportExcel()
        pmpAuto = New PMHAuto()
        pmpDelete = New PMHDelete()
        Dim tool As New ReportTool()
        app.SetAddinCallbackInfo(0, tool, 1)
        Return tool
    End Function

    ' anCreate auf flags.drw: je eine Marke "Funktion" an den Maßen, wie ein Benutzer erst das Maß wählt und dann in
    ' Ansicht1 den Platz der Marke anklickt.
    Function StartWithFlags(ParamArray dims() As String) As ReportTool
        Dim tool = Start("flags.drw")
        tool.anCreate()
        For i = 0 To dims.Length - 1
            Place(dims(i), 0.06 + 0.01 * i, 0.1)
        Next
        theApp.GetPage(pmpInsert).Close(True)
        Return tool
    End Function

    Sub Place(dimName As String, x As Double, y As Double)
        theApp.ActiveDoc.Extension.SelectByID2(dimName, "DIMENSION", 0, 0, 0, False, 0, Nothing, 0)
        theApp.ActiveDoc.Extension.SelectByID2("", "", x, y, 0, False, 0, Nothing, 0)
    End Sub
End Module

' Bedient modale Fenster (MsgBox, Dialoge), die ein Job öffnet, wie ein Benutzer: action darf das Fenster
' vorher ausfüllen, danach wird es geschlossen. Seen hält die Titel der bedienten Fenster.
Class DialogCloser
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Private WithEvents timer As New System.Windows.Forms.Timer With {.Interval = 100}
    Private ReadOnly action As Action(Of System.Windows.Forms.Form)

    Sub New(Optional action As Action(Of System.Windows.Forms.Form) = Nothing)
        Me.action = action
        timer.Start()
    End Sub

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        For Each f As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
            If f.Modal AndAlso f.Visible Then
                Seen.Add(f.Text)
                If action IsNot Nothing Then action(f)
                If f.Visible Then f.Close()
            End If
        Next
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
