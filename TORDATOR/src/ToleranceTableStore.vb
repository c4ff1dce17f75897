' Supplies tolerance values and the tolerance-table menu entries. init loads user tables from CSV
' files in the data directory and the standard tables from named CSV streams, then fills three
' hard-coded grade-by-size arrays. getGenTolFactor picks a source by standard name and table kind
' ("genTol", "diaTol", "degTol", "rufTol") and falls back to the arrays. The menu builders and
' isToolBound read the same table lists, so init must run first.
Imports LanroLio
Imports SwConst

Public Class ToleranceTableStore

    Private listOfUserTolTabs As New List(Of TolTable)
    Private listOfBuiltInTolTabs As New List(Of TolTable)

    ''' <summary>
    ''' Rows are indexed by grd and columns by size band; bounds (4, 8) allow indices 0 to 4 and 0
    ''' to 8, so a grd above 4 throws, and cells never set in readBuiltInTables, such as all of row
    ''' 4, read as 0.
    ''' </summary>
    Private genTol(4, 8) As Double
    Private degTol(4, 8) As Double
    Private rufTol(4, 8) As Double

    Private DIN20457TolTab As TolTable
    Private DIN16901TolTab As TolTable
    Private DIN16742TolTab As TolTable
    Private DIN16742LTolTab As TolTable
    Private DIN16742DMTolTab As TolTable


    Public Sub init()
        readUserTables()
        readBuiltInTables()
    End Sub

    Public Function getGenTolFactor(ByVal size As Double, ByVal grd As Short, ByVal table As String, ByVal din As String, ByVal tool As String) As Double

        ' Branch order matters: 20457 serves every table kind, 16901 only "genTol" and "diaTol",
        ' and the first 16742 branch takes every kind except those two, so the later 16742
        ' branches see only "genTol" (the _L table) and "diaTol" (the _DM table); a 16901 name
        ' with another kind falls through.
        If din.StartsWith("DIN ISO 20457") Then
            Return DIN20457TolTab.getTol(din, tool, size)
        ElseIf din.StartsWith("DIN ISO 16901") And (table = "genTol" Or table = "diaTol") Then
            Return DIN16901TolTab.getTol(din, tool, size)
        ElseIf din.StartsWith("DIN ISO 16742") And Not (table = "genTol" Or table = "diaTol") Then
            Return DIN16742TolTab.getTol(din, tool, size)
        ElseIf din.StartsWith("DIN ISO 16742") And table = "genTol" Then
            Return DIN16742LTolTab.getTol(din, tool, size)
        ElseIf din.StartsWith("DIN ISO 16742") And table = "diaTol" Then
            Return DIN16742DMTolTab.getTol(din, tool, size)
        ElseIf Not tolTabStore.isUserTol(din) Is Nothing Then
            'user defined table
            Return tolTabStore.isUserTol(din).getTol(din, tool, size)
        Else
            ' The size picks a column by band, with the lower edge exclusive except in the first
            ' band; size 50 with grd 1 in "genTol" lies in 30 < size <= 120, column 3, giving 0.3.
            If table = "genTol" Or table = "diaTol" Then
                If 0.5 <= size And size <= 3 Then
                    Return genTol(grd, 0)
                ElseIf 3 < size And size <= 6 Then
                    Return genTol(grd, 1)
                ElseIf 6 < size And size <= 30 Then
                    Return genTol(grd, 2)
                ElseIf 30 < size And size <= 120 Then
                    Return genTol(grd, 3)
                ElseIf 120 < size And size <= 400 Then
                    Return genTol(grd, 4)
                ElseIf 400 < size And size <= 1000 Then
                    Return genTol(grd, 5)
                ElseIf 1000 < size And size <= 2000 Then
                    Return genTol(grd, 6)
                ElseIf 2000 < size And size <= 4000 Then
                    Return genTol(grd, 7)
                End If
            ElseIf table = "degTol" Then
                ' Angle bands start at 0 and the last has no upper limit; "rufTol" starts at 0.5,
                ' and its last band is also open.
                If 0 <= size And size <= 10 Then
                    Return degTol(grd, 0)
                ElseIf 10 < size And size <= 50 Then
                    Return degTol(grd, 1)
                ElseIf 50 < size And size <= 120 Then
                    Return degTol(grd, 2)
                ElseIf 120 < size And size <= 400 Then
                    Return degTol(grd, 3)
                ElseIf 400 < size Then
                    Return degTol(grd, 4)
                End If
            ElseIf table = "rufTol" Then
                If 0.5 <= size And size <= 3 Then
                    Return rufTol(grd, 0)
                ElseIf 3 < size And size <= 6 Then
                    Return rufTol(grd, 1)
                ElseIf 6 < size Then
                    Return rufTol(grd, 2)
                End If
            End If
            ' Reached when the size falls outside every band of the chosen kind, such as below 0.5
            ' or above 4000 for "genTol", or when the table names none of the four kinds.
            Return -1
        End If

    End Function

    ''' <summary>
    ''' True as soon as any built-in or user table reports the value as tool-bound.
    ''' </summary>
    Friend Function isToolBound(ByVal v As String) As Boolean
        For Each tt As TolTable In listOfBuiltInTolTabs
            If tt.isToolBound(v) Then
                Return True
            End If
        Next
        For Each tt As TolTable In listOfUserTolTabs
            If tt.isToolBound(v) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Both combo fillers append the same entries without clearing the control, so a second call
    ''' lists every entry twice.
    ''' </summary>
    Friend Sub setCombo1(genTol As LanroLio.PropertyManagerPageCombobox)
        For Each entry As String In getTolTabMenuEntries()
            genTol.AddItems(entry)
        Next
    End Sub

    Friend Sub setCombo(combo1 As Windows.Forms.ComboBox)
        For Each entry As String In getTolTabMenuEntries()
            combo1.Items.Add(entry)
        Next
    End Sub

    ''' <summary>
    ''' Returns the first match in list order, so the preset table, added first by readUserTables,
    ''' wins over a data-directory table matching the same name; Nothing when none matches.
    ''' </summary>
    Friend Function isUserTol(din As String) As TolTable
        For Each tt As TolTable In listOfUserTolTabs
            If tt.isUserTol(din) Then
                Return tt
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a new list on each call: "    " entries act as spacers and entries ending in ":" as
    ''' headers, the user section appears only when user tables were loaded, and the 16742 and 16901
    ''' names come last.
    ''' </summary>
    Private Function getTolTabMenuEntries() As ArrayList
        Dim tabNames As New ArrayList
        tabNames.Add("DIN ISO 2768-1 f")
        tabNames.Add("DIN ISO 2768-1 m")
        tabNames.Add("DIN ISO 2768-1 c")
        tabNames.Add("DIN ISO 2768-1 v")
        tabNames.Add("    ")
        tabNames.Add("DIN ISO 20457 TG1")
        tabNames.Add("DIN ISO 20457 TG2")
        tabNames.Add("DIN ISO 20457 TG3")
        tabNames.Add("DIN ISO 20457 TG4")
        tabNames.Add("DIN ISO 20457 TG5")
        tabNames.Add("DIN ISO 20457 TG6")
        tabNames.Add("DIN ISO 20457 TG7")
        tabNames.Add("DIN ISO 20457 TG8")
        tabNames.Add("DIN ISO 20457 TG9")
        If Me.listOfUserTolTabs.Count > 0 Then
            tabNames.Add("    ")
            tabNames.Add("Benutzerdefiniert:")
            For Each tt As TolTable In Me.listOfUserTolTabs
                tabNames.AddRange(tt.getMenuEntries)
            Next
        End If
        tabNames.Add("    ")
        tabNames.Add("Norm zurückgezogen:")
        tabNames.Add("DIN ISO 16742 TG1")
        tabNames.Add("DIN ISO 16742 TG2")
        tabNames.Add("DIN ISO 16742 TG3")
        tabNames.Add("DIN ISO 16742 TG4")
        tabNames.Add("DIN ISO 16742 TG5")
        tabNames.Add("DIN ISO 16742 TG6")
        tabNames.Add("DIN ISO 16742 TG7")
        tabNames.Add("DIN ISO 16742 TG8")
        tabNames.Add("DIN ISO 16742 TG9")
        tabNames.Add("    ")
        tabNames.Add("DIN ISO 16901 130")
        tabNames.Add("DIN ISO 16901 140")
        tabNames.Add("DIN ISO 16901 150")
        tabNames.Add("DIN ISO 16901 160")

        Return tabNames
    End Function

    Private Sub readBuiltInTables()
        trcMsg("readBuiltInTables...")

        DIN20457TolTab = New TolTable
        Me.DIN20457TolTab.readTolTableStream("TORDATOR.DIN_ISO_20457.csv", "DIN ISO 20457")
        Me.DIN20457TolTab.trc()
        Me.listOfBuiltInTolTabs.Add(DIN20457TolTab)

        DIN16901TolTab = New TolTable
        Me.DIN16901TolTab.readTolTableStream("TORDATOR.DIN_ISO_16901.csv", "DIN ISO 16901")
        Me.DIN16901TolTab.trc()
        Me.listOfBuiltInTolTabs.Add(DIN16901TolTab)

        ' The three 16742 tables share one standard name; getGenTolFactor tells them apart by
        ' table kind, not by that name.
        DIN16742TolTab = New TolTable
        Me.DIN16742TolTab.readTolTableStream("TORDATOR.DIN_ISO_16742.csv", "DIN ISO 16742")
        Me.DIN16742TolTab.trc()
        Me.listOfBuiltInTolTabs.Add(DIN16742TolTab)

        DIN16742LTolTab = New TolTable
        Me.DIN16742LTolTab.readTolTableStream("TORDATOR.DIN_ISO_16742_L.csv", "DIN ISO 16742")
        Me.DIN16742LTolTab.trc()
        Me.listOfBuiltInTolTabs.Add(DIN16742LTolTab)

        DIN16742DMTolTab = New TolTable
        Me.DIN16742DMTolTab.readTolTableStream("TORDATOR.DIN_ISO_16742_DM.csv", "DIN ISO 16742")
        Me.DIN16742DMTolTab.trc()
        Me.listOfBuiltInTolTabs.Add(DIN16742DMTolTab)


        'general Tol Tables
        genTol(0, 0) = 0.05
        ' Column 0 is the 0.5 to 3 band; grd 3 has no value here and grd 0 none in column 7, so
        ' those lookups return 0.
        genTol(1, 0) = 0.1
        genTol(2, 0) = 0.2
        genTol(0, 1) = 0.05
        genTol(1, 1) = 0.1
        genTol(2, 1) = 0.3
        genTol(3, 1) = 0.5
        genTol(0, 2) = 0.1
        genTol(1, 2) = 0.2
        genTol(2, 2) = 0.5
        genTol(3, 2) = 1

        genTol(0, 3) = 0.15
        genTol(1, 3) = 0.3
        genTol(2, 3) = 0.8
        genTol(3, 3) = 1.5

        genTol(0, 4) = 0.2
        genTol(1, 4) = 0.5
        genTol(2, 4) = 1.2
        genTol(3, 4) = 2.5

        genTol(0, 5) = 0.3
        genTol(1, 5) = 0.8
        genTol(2, 5) = 2
        genTol(3, 5) = 4

        genTol(0, 6) = 0.5
        genTol(1, 6) = 1.2
        genTol(2, 6) = 3
        genTol(3, 6) = 6

        genTol(1, 7) = 2
        genTol(2, 7) = 4
        genTol(3, 7) = 8

        'angular tolerances
        degTol(0, 0) = 1
        degTol(1, 0) = 1
        degTol(2, 0) = 1.5
        degTol(3, 0) = 3
        degTol(0, 1) = 0.5
        degTol(1, 1) = 0.5
        degTol(2, 1) = 1
        degTol(3, 1) = 2
        degTol(0, 2) = 0.3333333
        degTol(1, 2) = 0.3333333
        degTol(2, 2) = 0.5
        degTol(3, 2) = 1
        degTol(0, 3) = 0.1666666
        degTol(1, 3) = 0.1666666
        degTol(2, 3) = 0.25
        degTol(3, 3) = 0.5
        degTol(0, 4) = 0.0833333
        degTol(1, 4) = 0.0833333
        degTol(2, 4) = 0.1666666
        degTol(3, 4) = 0.3333333

        'rauhigkeiten
        rufTol(0, 0) = 0.2
        rufTol(1, 0) = 0.2
        rufTol(2, 0) = 0.4
        rufTol(3, 0) = 0.4
        rufTol(0, 1) = 0.5
        rufTol(1, 1) = 0.5
        rufTol(2, 1) = 1
        rufTol(3, 1) = 1
        rufTol(0, 2) = 1
        rufTol(1, 2) = 1
        rufTol(2, 2) = 2
        rufTol(3, 2) = 2

        trcMsg("readBuiltInTables.")

    End Sub

    Private Sub readUserTables()

        trcMsg("readUserTables...")
        Dim ttUT As New TolTable
        ' A configured preset path is loaded first, with False as the second readTolTable
        ' argument, so isUserTol finds it before any data-directory table.
        If prefUserTolTable <> "" Then
            'lege preset tabelle als erste an!
            ttUT.readTolTable(prefUserTolTable, False)
            ttUT.trc()
            Me.listOfUserTolTabs.Add(ttUT)
        End If

        For Each file As String In IO.Directory.GetFiles(prefDataDir)
            ' Only the top level of prefDataDir is scanned, and the extension test ignores case
            ' while the name tests below do not.
            If file.LastIndexOf("\") <> -1 And file.ToLower.EndsWith(".csv") Then
                Dim fName As String = file.Substring(file.LastIndexOf("\") + 1)
                trcMsg(fName)
                ' Files named "cust_tol_..." are loaded with True; the plain "cust_tol.csv" is
                ' loaded with False, and only when no preset path is set, so it takes the preset's
                ' place.
                If fName.StartsWith("cust_tol_") Or (fName.Equals("cust_tol.csv") And prefUserTolTable = "") Then
                    ttUT = New TolTable
                    ttUT.readTolTable(file, Not fName.Equals("cust_tol.csv"))
                    Me.listOfUserTolTabs.Add(ttUT)
                End If
            End If
        Next
        trcMsg("readUserTables.")

    End Sub

End Class
