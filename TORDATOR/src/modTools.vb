' Loads the program's configuration once at start-up and keeps it in module-wide fields that the
' rest of the program reads. initGlobalVars takes the install and CAD application folders from the
' registry and reads its preferences from config.ini under the home path through getString. It
' also opens the log, builds the list of flag types from fixed entries and block files in the data
' folder, and fills the built-in tolerance arrays. getGenTolFactor looks tolerances up in the
' loaded tables or in those arrays, so initGlobalVars must run first. The two chamfer helpers read
' distance and angle from the feature behind a dimension's annotation, and Option Strict Off lets
' late-bound results such as CreateObject and Object arrays be assigned without casts.
Option Strict Off
Option Explicit On
Partial Module modTools
    '----------------------------------------------------------------------------
    'This module includes different global functions and variables.

    Public Const HKEY_LOCAL_MACHINE = -2147483647 + 1   '3-Feb-2011
    ''' <summary>
    ''' Well-known SetWindowPos flag value that moves or sizes a window without activating it.
    ''' </summary>
    Public Const SWP_NOACTIVATE = &H10


    ''' <summary>
    ''' Created in initGlobalVars and given the database type from the config before other code uses
    ''' it.
    ''' </summary>
    Public theDBConnection As DBConnect

    ''' <summary>
    ''' Late-bound FileSystemObject created in initGlobalVars through CreateObject.
    ''' </summary>
    Public theFileSys As Scripting.FileSystemObject

    ''' <summary>
    ''' Table for the four DIN ISO 16901 codes in getGenTolFactor; it is only created when the
    ''' config names a tolerance table, otherwise it stays Nothing.
    ''' </summary>
    Private userTolTab As TolTable

    ''' <summary>
    ''' User tolerance table that getGenTolFactor consults for standards other than the four fixed
    ''' DIN ISO 16901 names.
    ''' </summary>
    Public user1TolTab As TolTable

  
    ''' <summary>
    ''' Install root from the registry, with a fixed fallback; config.ini, lang.ini, the default
    ''' log, the data folder and the block files are all derived from it.
    ''' </summary>
    Public prefHomePath As String


    ''' <summary>
    ''' Folder of the CAD application from the registry, with a fixed fallback when the key cannot
    ''' be read.
    ''' </summary>
    Public Filepath As String

    Public prefIniFile As String
    Public prefDataDir As String
    Public prefLangFile As String
    Public prefDefaultType As String


    ''' <summary>
    ''' Fixed flag types A, B and C; initGlobalVars copies them into slots 0 to 2 of prefFlags.
    ''' </summary>
    Public prefFlagA As tFlag
    Public prefFlagB As tFlag
    Public prefFlagC As tFlag

    ''' <summary>
    ''' The value "error" turns logging off.
    ''' </summary>
    Public prefLogFileName As String
    Public prefReportFileType As String
    Public prefLicenceCode As String
    ''' <summary>
    ''' When it equals the floating licence mode, initGlobalVars clears prefLicenceCode.
    ''' </summary>
    Public prefLicenceType As String

    ''' <summary>
    ''' Serial from the registry with separators removed when it has at least 19 characters; empty
    ''' when the key is missing.
    ''' </summary>
    Public prefSWXSerial As String

    ''' <summary>
    ''' Stays Nothing when logging is off or the file could not be opened; AutoFlush makes each
    ''' trace line reach the disk at once.
    ''' </summary>
    Public theLogFile As System.IO.StreamWriter
    Public prefHideOnLFG As String
    Public prefLineOffset As String
    Public prefIdentProp As String
    Public prefVersionProp As String
    ''' <summary>
    ''' A bare file name without a backslash is turned into a path under prefDataDir.
    ''' </summary>
    Public prefTolTable As String
    Public prefUserTolTable As String
    Public prefShowRangeError As String
    Public prefNamedTable As String
    Public prefEMPBDot As String
    Public prefLFGDot As String
    Public prefExtTolValues As String
    Public prefExcelPosX As String
    Public prefExcelPosY As String

    Public prefRVLS As String

    Public prefExcelLines As String
    Public prefExcelXlt As String              'Excel Report template name
    Public prefExcelOLEXlt As String             'Excel Ole Report template name
    Public prefExcelCoverSheetXlt As String 'Excel Ole Report cover sheet template name
    Public prefExcelSheetXlt As String  'Excel report sheet template name
    Public prefDuplicateFlags As String 'Flags are deleted
    Public prefSFSymLine As String
    Public prefLang As String
    Public prefDefAFlgText As String
    Public prefDefAFlgDim As String
    Public prefDefAFlgInspDim As String
    Public prefDefAFlgSF As String
    Public prefDefAFlgGTol As String
    Public prefDefAFlgDatum As String
    Public prefDefUseWord As String
    Public prefDefUseGenTol As Boolean
    Public prefDefUseTol As Boolean
    Public prefDefUseExcelOLE As String
    Public prefDatabase As String
    Public prefDataBaseType As String
    Public prefDefRepType As String
    Public prefdefUseExcel_cover As String
    Public prefdefUseExcel_no_cover As String
    Public prefUsedReport As String
    Public prefUsedPicture As String
    Public prefUsedAscii As String
    Public prefUsedAscii_only As String
    Public prefUserLayerName As String
    Public prefExcel_Row As String
    Public prefWarnings As String
    Public prefExcel_endpages As String
    ''' <summary>
    ''' Distances between symbol line and symbol block for the picture output, kept as text.
    ''' </summary>
    Public y_offset As String
    Public x_Offset As String
    Public prefDPI As String
    Public prefPDFDir As String
    Public pref_QDAS_Dir As String
    Public pref_QDAS_name As String
    Public pref_SectorXSize As String
    Public pref_SectorYSize As String
    Public qdas_Teilebezeichnung As String
    Public qdas_Teilenummer As String
    Public qdas_aenderungsstand_part As String
    Public qdas_Zeichnungsnummer As String
    Public qdas_Zeichnungsänderung As String
    Public qdas_Bemerkung As String
    Public qdas_file_path As String

    ''' <summary>
    ''' Four DIN ISO 2768-1 grade labels in the order f, m, c, v.
    ''' </summary>
    Public arrList_ISO As ArrayList

    Public hideFlagsA As Boolean
    Public hideFlagsB As Boolean
    Public hideFlagsX As Boolean
    Public pmpInsert As PMHInsert
    Public pmpReport As PMHReport
    Public pmpReportExcel As PMHReportExcel
    Public pmpAuto As PMHAuto
    Public pmpDelete As PMHDelete
    Public prefPicture As Boolean
    Public Value_Report_Tiffs As Integer
    Public vSheetNames As Object
    Public vSheetNames_for_Print() As String
    Public qdas_chbx_filename As Boolean
    ''' <summary>
    ''' Read from text and converted implicitly, which compiles only because Option Strict is off.
    ''' </summary>
    Public prefXPosFlagList As Integer
    Public prefYPosFlagList As Integer
    Public rm As System.Resources.ResourceManager

    'Control-Ids der Seite PMHDelete.
    Public Enum ePageIds
        ''' <summary>
        ''' Values count up from 1, so the six ids are 1 to 6.
        ''' </summary>
        ID_FLAGDEL_GROUP = 1
        ID_FLAGDEL_SELBOX
        ID_FLAGDEL_GROUPELEMENTS
        ID_FLAGDEL_CB_ALL
        ID_FLAGDEL_CB_UNUSED
        ID_FLAGDEL_CB_GRP
    End Enum


    'Initialisiert die globalen Variablen.
    '
    Sub initGlobalVars()

        ' Rebuilt on each call, so running initGlobalVars again does not duplicate the labels.
        arrList_ISO = New ArrayList
        arrList_ISO.Add("DIN ISO 2768-1 f")
        arrList_ISO.Add("DIN ISO 2768-1 m")
        arrList_ISO.Add("DIN ISO 2768-1 c")
        arrList_ISO.Add("DIN ISO 2768-1 v")

        Dim blockFiles() As String
        Dim blockFile As String
        Dim template As String
        Dim flagIndex As Integer

        Dim OK As Boolean

        ' GetKeyValue returns False when the value cannot be read; a fixed default path is then
        ' used instead, here and for the CAD folder below.
        If Not GetKeyValue(HKEY_LOCAL_MACHINE, _
       "SOFTWARE\SOLDAFEN-SOLUTION\TORDATOR 2010", "home", prefHomePath) Then
            prefHomePath = "C:\programme\TORDATOR"
        End If

        If Not GetKeyValue(HKEY_LOCAL_MACHINE, _
        "SOFTWARE\SolidWorks\SolidWorks 2010\Setup\", "SolidWorks Folder", Filepath) Then
            Filepath = "C:\Programme\SolidWorks"
        End If

        ' Both ini paths depend on prefHomePath, so the registry lookup above must come first.
        prefIniFile = prefHomePath & "\data\config.ini"
        prefLangFile = prefHomePath & "\data\lang.ini"
        ' Writes the resolved home path back into the config file; a False result from the Windows
        ' call is reported through error_msg, but start-up goes on.
        OK = WritePrivateProfileString("General", "Tordator_Path", prefHomePath, prefIniFile)
        If (OK = False) Then Call error_msg()
        theFileSys = CreateObject("Scripting.FileSystemObject")

        'Pfad und File für Logging.
        prefLogFileName = getString("General", "log", prefHomePath & "\log\tordator.log", prefIniFile)

        'Datei-Format (should be word or excel).
        prefReportFileType = getString("General", "fileFormat", "word", prefIniFile)

        'Name der Eigenschaft der Ident-Nummer.
        prefIdentProp = getString("General", "identprop", "", prefIniFile)

        'Name der Eigenschaft für Versionierung einer Zeichnung.
        prefVersionProp = getString("General", "versionprop", "", prefIniFile)

        'Pfad & Datei für Toleranztabelle.
        prefTolTable = getString("General", "tolTable", "", prefIniFile)
        'Pfad & Datei für die benutzerdefinierte Toleranztabelle.
        prefUserTolTable = getString("General", "userTolTable", "", prefIniFile)

        'Versatz für rechtsbündigen Maßzahlenabstand.
        prefLineOffset = getString("General", "lineOffset", "2", prefIniFile)

        'Fehler für Bereichsüberschreitung anzeigen oder nicht.
        '(anzeigen = True, nicht anzeigen = False)
        prefShowRangeError = getString("General", "showRangeError", "true", prefIniFile)

        'Nummer oder Name der Tabelle in Word.
        prefNamedTable = getString("General", "namedTable", "", prefIniFile)

        'Name der Template für die Stückliste
        prefEMPBDot = getString("General", "empbdot", "empb.dot", prefIniFile)

        'Name der Template für die LFG
        prefLFGDot = getString("General", "lfgdot", "lfg.dot", prefIniFile)


        'Ist TRUE oder FALSE in prefFile eingetragen?
        prefExtTolValues = getString("General", "extTolValues", "false", prefIniFile)

        'PosX der Excel Formatvorlage.
        prefExcelPosX = getString("General", "excelPosX", "0", prefIniFile)

        'PosY der Excel Formatvorlage.
        prefExcelPosY = getString("General", "excelPosY", "3", prefIniFile)

        'Lines of the Excel Formatvorlage.
        prefExcelLines = getString("General", "excelLines", "40", prefIniFile)
        prefExcelXlt = getString("General", "excelXlt", "report.xlt", prefIniFile)
        prefExcelOLEXlt = getString("General", "excelOLEXlt", "report_sheet.xlt", prefIniFile)
        prefExcelCoverSheetXlt = getString("General", "excelCoverSheetXlt", "report_cover_sheet.xlt", prefIniFile)
        ' The no-cover sheet template comes from the key excelSheetXlt_no_cover, not from a key
        ' named excelSheetXlt.
        prefExcelSheetXlt = getString("General", "excelSheetXlt_no_cover", "report_sheet_no_cover.xlt", prefIniFile)

        'Sollen alle Flags gelöscht werden, wenn kein Symbol aber ein Flag gefunden wird?
        prefDuplicateFlags = getString("General", "duplicateFlags", "false", prefIniFile)

        'Maßzahl an der Symbollinie oder auf dem Bemaßungsmittelp(False).
        prefSFSymLine = getString("General", "sfSymLine", "true", prefIniFile)

        'Sprache
        prefLang = getString("Language", "Language", "German", prefIniFile)

        'Defaultwerte
        prefDefAFlgDatum = getString("Default", "aFlgDatum", "false", prefIniFile)
        prefDefAFlgText = getString("Default", "aFlgText", "false", prefIniFile)
        prefDefAFlgDim = getString("Default", "aFlgDim", "true", prefIniFile)
        prefDefAFlgInspDim = getString("Default", "aFlgInspDim", "true", prefIniFile)
        prefDefAFlgSF = getString("Default", "aFlgSF", "false", prefIniFile)
        prefDefAFlgGTol = getString("Default", "aFlgGTol", "false", prefIniFile)
        prefDefUseWord = getString("Default", "useWord", "true", prefIniFile)
        ' CType turns the text "true" or "false" into a Boolean; any other text raises a
        ' conversion error here.
        prefDefUseGenTol = CType(getString("Default", "useGenTol", "false", prefIniFile), Boolean)
        prefDefUseTol = CType(getString("Default", "useTol", "false", prefIniFile), Boolean)
        prefDefUseExcelOLE = getString("Default", "useExcelOLE", "false", prefIniFile)
        prefdefUseExcel_no_cover = getString("Default", "UseExcel_no_cover", "false", prefIniFile)
        prefdefUseExcel_cover = getString("Default", "UseExcel_cover", "false", prefIniFile)
        prefUsedAscii = getString("Default", "UsedAscii", "False", prefIniFile)
        prefUsedAscii_only = getString("Default", "UsedAscii_only", "False", prefIniFile)
        prefDefRepType = getString("Default", "RepType", "true", prefIniFile)
        prefUsedReport = getString("Default", "UsedReport", "", prefIniFile)
        prefUsedPicture = getString("Default", "UsedPicture", "false", prefIniFile)


        '========================NeuerBlock=======================================

        'Excelposition Y-Achse
        prefExcel_Row = getString("General", "excelrow", "1", prefIniFile)

        prefExcel_endpages = getString("General", "excel_endpages", "0", prefIniFile)

        ' Defaults are built from prefHomePath, so a missing key still yields a path inside the
        ' install.
        pref_QDAS_Dir = getString("General", "qdasdir", prefHomePath & "\data", prefIniFile)
        pref_QDAS_name = getString("General", "qdasfile", "QDAS", prefIniFile)
        prefExcel_Row = getString("General", "excelrow", "1", prefIniFile)
        prefExcel_endpages = getString("General", "excel_endpages", "0", prefIniFile)
        prefUserLayerName = getString("General", "UserLayerName", "Sonstige", prefIniFile)

        'For tif picture
        'Distance between symbolline and symbol block
        x_Offset = getString("General", "Distance_1", "8", prefIniFile)
        y_offset = getString("General", "Distance_2", "4", prefIniFile)
        prefDPI = getString("General", "Tiff_DPI", "50", prefIniFile)
        'Position der Markenliste
        prefXPosFlagList = getString("Dialog", "XPosFlagList", "0", prefIniFile)
        prefYPosFlagList = getString("Dialog", "YPosFlagList", "0", prefIniFile)

        ' Licence values default to the demo text when the Security section or key is missing.
        prefLicenceCode = getString("Security", "LicenceCode", "Demoversion", prefIniFile)
        prefLicenceType = getString("Security", "LicenceType", "Demoversion", prefIniFile)
        prefWarnings = getString("General", "Warnings", "True", prefIniFile)

        qdas_Teilebezeichnung = getString("QDAS", "Teilebzg", "", prefIniFile)
        qdas_aenderungsstand_part = getString("QDAS", "TeileAenderungstand", "", prefIniFile)
        qdas_Teilenummer = getString("QDAS", "Teilenr", "", prefIniFile)
        qdas_Zeichnungsänderung = getString("QDAS", "Zeichnungsaend", "", prefIniFile)
        qdas_Bemerkung = getString("QDAS", "Bemerkung", "", prefIniFile)
        qdas_Zeichnungsnummer = getString("QDAS", "Zeichnungsnr", "", prefIniFile)
        qdas_file_path = getString("QDAS", "qdas_file_path", prefHomePath, prefIniFile)
        qdas_chbx_filename = CType(getString("QDAS", "qdas_chbx_filename", "false", prefIniFile), Boolean)
        pref_SectorXSize = getString("QDAS", "SectorXSize", prefHomePath, prefIniFile)
        pref_SectorYSize = getString("QDAS", "SectorYSize", prefHomePath, prefIniFile)

        ' For a floating licence the stored code is discarded, which the masked trace below then
        ' logs as empty.
        If (prefLicenceType = prefstrLicMode_Floating) Then
            prefLicenceCode = ""
        End If

        'prefRVLS: Name des License Servers
        prefRVLS = getString("Security", "LicenceServer", "server", prefIniFile)

        'Pfad & Datei der Datenbank.
        prefDatabase = getString("General", "database", prefHomePath & "\data\emp-datenbank_muster.mdb", prefIniFile)
        'Type of the database ('access' or 'sql')
        prefDataBaseType = getString("General", "databasetype", "access", prefIniFile)
        ' The connection object needs the database type, so it is configured right after
        ' databasetype is read.
        theDBConnection = New DBConnect()
        theDBConnection.setDataBase(prefDataBaseType)

        'Pfad für temopräre PDF Dateien
        prefPDFDir = getString("General", "pdfDir", "c:\temp", prefIniFile)

        'Serial Number of Solidworks
        If Not GetKeyValue(HKEY_LOCAL_MACHINE, "SOFTWARE\Solidworks\Security", "Serial Number", prefSWXSerial) Then
            prefSWXSerial = ""
        End If
        ' Keeps four groups of four characters and drops the separators at positions 5, 10 and 15;
        ' e.g. "AAAA-BBBB-CCCC-DDDD" becomes "AAAABBBBCCCCDDDD". Shorter values stay as read.
        If Len(prefSWXSerial) >= 19 Then
            prefSWXSerial = Mid(prefSWXSerial, 1, 4) & Mid(prefSWXSerial, 6, 4) & Mid(prefSWXSerial, 11, 4) & Mid(prefSWXSerial, 16, 4)
        End If

        ' Cleared first, so a failed open below leaves Nothing rather than an earlier writer.
        theLogFile = Nothing
        ' The special name "error" skips logging; FileMode.Create truncates an existing log on
        ' each start.
        If (prefLogFileName <> "error") Then
            ' Resume Next covers only the opening of the log. A failed open leaves theLogFile as
            ' Nothing, the AutoFlush line is skipped, and Err.Number reports the failure.
            On Error Resume Next
            theLogFile = New System.IO.StreamWriter(New System.IO.FileStream(prefLogFileName, System.IO.FileMode.Create))
            theLogFile.AutoFlush = True
            If Err.Number = 0 Then
                trcMsg("Log gestartet.")
            Else
                ' The message language is chosen from prefLang directly because setNLSLanguage has
                ' not run yet at this point.
                If prefLang = "German" Then
                    MessageBox.Show("Log Datei kann nicht erstellt werden." + _
                        " Entweder der Eintrag existiert nicht oder Sie haben nicht genug" + _
                        " Schreib/Leserechte." _
                       , "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Log file could not be created. " + _
                           "Please check whether you have read and write rights for the files." _
                          , "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            ' Restores normal error raising so later failures in this routine are not silently
            ' skipped.
            On Error GoTo 0
        End If


        'Pfad für die TORDATOR Blöcke, Tabellen, Templates etc.
        prefDataDir = getString("General", "data", prefHomePath & "\data", prefIniFile)

        'Default Block-Typ.
        prefDefaultType = getString("General", "default", "Funktion", prefIniFile)

        'Liste aller Blocks entfernen, die nicht angezeigt werden
        prefHideOnLFG = getString("General", "hideOnLFG", "Mass", prefIniFile)

        'Wenn noch kein Pfad eingetragen ist, dann vermutlich im Datenverzeichniss.
        If prefTolTable <> "" And Not prefTolTable.Contains("\") Then
            prefTolTable = prefDataDir & "\" & prefTolTable
        End If
        If prefUserTolTable <> "" And Not prefUserTolTable.Contains("\") Then
            prefUserTolTable = prefDataDir & "\" & prefUserTolTable
        End If

        ' Trace lines go through trcMsg; the licence code and the serial are printed only as ***
        ' or empty, so their values stay out of the log.
        trcMsg("config:")
        trcMsg("prefHomePath:    " & prefHomePath)
        trcMsg("prefDataDir:     " & prefDataDir)

        trcMsg("prefIniFile:     " & prefIniFile)

        trcMsg("prefLicenceCode: " & If(prefLicenceCode = "", "", "***"))
        trcMsg("prefLicenceType: " & prefLicenceType)
        trcMsg("prefRVLS:        " & prefRVLS)
        trcMsg("prefSWXSerial:   " & If(prefSWXSerial = "", "", "***"))

        ' Die Typnamen der Sprache (prefstrLabelType_*) werden unten verglichen
        setNLSLanguage()
        ' When the config gives type A no old block name and its name is the localized function
        ' label, that label becomes its old block name as well.
        prefFlagA = readFlagType("A")
        If Trim(prefFlagA.oldBlockName) = "" And prefFlagA.name = prefstrLabelType_Funktion Then
            prefFlagA.oldBlockName = prefstrLabelType_Funktion
        End If
        ' Same defaulting for type B with the localized dimension label.
        prefFlagB = readFlagType("B")
        If Trim(prefFlagB.oldBlockName) = "" And prefFlagB.name = prefstrLabelType_Mass Then
            prefFlagB.oldBlockName = prefstrLabelType_Mass
        End If
        ' Type C gets no such default.
        prefFlagC = readFlagType("C")

        prefFlags(0) = prefFlagA
        prefFlags(1) = prefFlagB
        prefFlags(2) = prefFlagC
        ' Scanned block types fill prefFlags from index 3 on, after the three fixed types.
        flagIndex = 3
        ' Scans prefHomePath\data, not prefDataDir, so a different data setting does not move the
        ' block search.
        blockFiles = System.IO.Directory.GetFiles(prefHomePath & "\data")

        For Each blockFile In blockFiles
            ' The extension test ignores case, but the INRETOBLOCK_ prefix test below is
            ' case-sensitive.
            If blockFile.LastIndexOf("\") <> -1 And blockFile.ToLower().EndsWith(".sldblk") Then
                blockFile = blockFile.Substring(blockFile.LastIndexOf("\") + 1)
                trcMsg(blockFile)
                ' Label files start with INRETOBLOCKLABEL_, which does not match INRETOBLOCK_, so
                ' they never create a type of their own.
                If blockFile.StartsWith("INRETOBLOCK_") Then
                    ' Takes the text between the first underscore and the last dot; e.g.
                    ' INRETOBLOCK_Weld.sldblk gives Weld, and INRETOBLOCK_A_B.sldblk gives A_B.
                    template = blockFile.Substring(blockFile.IndexOf("_") + 1, blockFile.LastIndexOf(".") - blockFile.IndexOf("_") - 1)
                    trcMsg(template)
                    prefFlags(flagIndex).used = True
                    prefFlags(flagIndex).name = template
                    prefFlags(flagIndex).layer = template
                    prefFlags(flagIndex).blockPrefix = "INRETOBLOCK_" & template
                    ' A matching label block switches the type to the rotated label variant with a
                    ' fixed offset; without one, those fields keep their earlier values.
                    If System.IO.File.Exists(prefHomePath & "\data\INRETOBLOCKLABEL_" & template & ".sldblk") Then
                        prefFlags(flagIndex).blockLabelName = "INRETOBLOCKLABEL_" & template
                        prefFlags(flagIndex).offset = -1.571
                        prefFlags(flagIndex).rotate = "true"
                    End If
                    flagIndex = flagIndex + 1
                End If
            End If
        Next

        If prefTolTable <> "" Then
            userTolTab = New TolTable
            userTolTab.readTolTable(prefTolTable)
            userTolTab.trc()
        End If

        ' Created even without a file, so getGenTolFactor can call isUserTol on it for any
        ' standard name.
        user1TolTab = New TolTable
        If prefUserTolTable <> "" Then
            user1TolTab.readTolTable(prefUserTolTable)
            user1TolTab.trc()
        End If

        'ISO 2768.
        '-------------------------------------------------------------------------
        genTol(0, 0) = 0.05 : genTol(1, 0) = 0.1 : genTol(2, 0) = 0.2
        ' Rows are grades 0 to 3, columns the size ranges 0.5-3, 3-6, 6-30, 30-120, 120-400,
        ' 400-1000, 1000-2000 and 2000-4000 tested in getGenTolFactor; e.g. genTol(1, 3) = 0.3 is
        ' grade 1 for 30 < size <= 120.
        genTol(0, 1) = 0.05 : genTol(1, 1) = 0.1 : genTol(2, 1) = 0.3 : genTol(3, 1) = 0.5
        genTol(0, 2) = 0.1 : genTol(1, 2) = 0.2 : genTol(2, 2) = 0.5 : genTol(3, 2) = 1.0
        genTol(0, 3) = 0.15 : genTol(1, 3) = 0.3 : genTol(2, 3) = 0.8 : genTol(3, 3) = 1.5
        genTol(0, 4) = 0.2 : genTol(1, 4) = 0.5 : genTol(2, 4) = 1.2 : genTol(3, 4) = 2.5
        genTol(0, 5) = 0.3 : genTol(1, 5) = 0.8 : genTol(2, 5) = 2 : genTol(3, 5) = 4
        genTol(0, 6) = 0.5 : genTol(1, 6) = 1.2 : genTol(2, 6) = 3 : genTol(3, 6) = 6
        genTol(1, 7) = 2 : genTol(2, 7) = 4 : genTol(3, 7) = 8
        '-------------------------------------------------------------------------
        degTol(0, 0) = 1 : degTol(1, 0) = 1 : degTol(2, 0) = 1.5 : degTol(3, 0) = 3
        ' Columns follow the angular ranges 0-10, 10-50, 50-120, 120-400 and above 400; entries
        ' written as divisions such as 1 / 2 evaluate to 0.5.
        degTol(0, 1) = 1 / 2 : degTol(1, 1) = 1 / 2 : degTol(2, 1) = 1 : degTol(3, 1) = 2
        degTol(0, 2) = 0.3333333 : degTol(1, 2) = 0.3333333 : degTol(2, 2) = 1 / 2 : degTol(3, 2) = 1
        degTol(0, 3) = 0.1666666 : degTol(1, 3) = 0.1666666 : degTol(2, 3) = 1 / 4 : degTol(3, 3) = 1 / 2
        degTol(0, 4) = 0.0833333 : degTol(1, 4) = 0.0833333 : degTol(2, 4) = 0.1666666 : degTol(3, 4) = 0.3333333


        'Rundungstoleranzen.
        '-------------------------------------------------------------------------
        rufTol(0, 0) = 0.2 : rufTol(1, 0) = 0.2 : rufTol(2, 0) = 0.4 : rufTol(3, 0) = 0.4
        ' Rounding tolerances with columns for 0.5-3, 3-6 and above 6; grades 0 and 1 share
        ' values, as do grades 2 and 3.
        rufTol(0, 1) = 0.5 : rufTol(1, 1) = 0.5 : rufTol(2, 1) = 1 : rufTol(3, 1) = 1
        rufTol(0, 2) = 1 : rufTol(1, 2) = 1 : rufTol(2, 2) = 2 : rufTol(3, 2) = 2

    End Sub


    ''' <summary>
    ''' Filled only by initGlobalVars and indexed as (grade, size range), so lookups before that
    ''' call read zeros.
    ''' </summary>
    Private genTol(3, 7) As Double
    Private degTol(3, 4) As Double
    Private rufTol(3, 2) As Double

    ''' <summary>
    ''' Thirty-one slots, 0 to 30; initGlobalVars fills 0 to 2 with the fixed types and the
    ''' following slots with scanned block types.
    ''' </summary>
    Public prefFlags(30) As tFlag


    ''' <summary>
    ''' Returns a tolerance for size under standard din. The four DIN ISO 16901 names go to
    ''' userTolTab with a short code and the tool, ignoring grd; a standard that user1TolTab knows
    ''' goes there with an empty tool. All other cases use the built-in array chosen by table,
    ''' indexed by grd and the size range. Example: size 50, grd 1, table genTol and a standard
    ''' unknown to user1TolTab select column 3 and return 0.3.
    ''' </summary>
    Function getGenTolFactor(ByVal size As Double, ByVal grd As Short, ByVal table As String, _
                        ByVal din As String, ByVal tool As String) As Double
        ' The four fixed names only apply with table genTol; with another table name they fall
        ' through to the built-in arrays.
        If din = "DIN ISO 16901 130" And table = "genTol" Then
            Return userTolTab.getTol("130", tool, size)
        ElseIf din = "DIN ISO 16901 140" And table = "genTol" Then
            Return userTolTab.getTol("140", tool, size)
        ElseIf din = "DIN ISO 16901 150" And table = "genTol" Then
            Return userTolTab.getTol("150", tool, size)
        ElseIf din = "DIN ISO 16901 160" And table = "genTol" Then
            Return userTolTab.getTol("160", tool, size)
        ElseIf user1TolTab.isUserTol(din) And table = "genTol" Then
            Return user1TolTab.getTol(din, "", size)
        Else
            If table = "genTol" Then
                ' Ranges are open below and closed above, so size 3 uses column 0 and size 3.01
                ' uses column 1; sizes under 0.5 or above 4000 match no range.
                If (0.5 <= size And size <= 3) Then
                    Return genTol(grd, 0)
                ElseIf (3 < size And size <= 6) Then
                    Return genTol(grd, 1)
                ElseIf (6 < size And size <= 30) Then
                    Return genTol(grd, 2)
                ElseIf (30 < size And size <= 120) Then
                    Return genTol(grd, 3)
                ElseIf (120 < size And size <= 400) Then
                    Return genTol(grd, 4)
                ElseIf (400 < size And size <= 1000) Then
                    Return genTol(grd, 5)
                ElseIf (1000 < size And size <= 2000) Then
                    Return genTol(grd, 6)
                ElseIf (2000 < size And size <= 4000) Then
                    Return genTol(grd, 7)
                End If
            ElseIf table = "degTol" Then
                ' Angular ranges start at 0 and have no upper limit, so any size of 0 or more
                ' finds a column.
                If (0 <= size And size <= 10) Then
                    Return degTol(grd, 0)
                ElseIf (10 < size And size <= 50) Then
                    Return degTol(grd, 1)
                ElseIf (50 < size And size <= 120) Then
                    Return degTol(grd, 2)
                ElseIf (120 < size And size <= 400) Then
                    Return degTol(grd, 3)
                ElseIf (400 < size) Then
                    Return degTol(grd, 4)
                End If
            ElseIf table = "rufTol" Then
                ' Rounding ranges start at 0.5 and stay open above 6.
                If (0.5 <= size And size <= 3) Then
                    Return rufTol(grd, 0)
                ElseIf (3 < size And size <= 6) Then
                    Return rufTol(grd, 1)
                ElseIf (6 < size) Then
                    Return rufTol(grd, 2)
                End If
            End If
            ' Reached for an unknown table name or a size outside every range; -1 signals that no
            ' tolerance was found.
            Return -1
        End If
    End Function


    ''' <summary>
    ''' geting Chamferlength of Dimension with Chamfertype
    ''' </summary>
    ''' <param name="dispDim">reference to swDimension object</param>
    ''' <returns>length of Chamfer</returns>
    ''' <remarks></remarks>
    Function getChamferLength(ByRef dispDim As LanroLio.DisplayDimension) As Double
        ' Any failure along the chain below, such as an empty entity list, jumps to the handler,
        ' which logs the error and returns the initial 0.
        On Error GoTo ErrorHandler
        Dim myChamfer As Double = 0
        Dim myAnnot As LanroLio.Annotation = dispDim.GetAnnotation()
        Dim AnnotAttEnt As Object = myAnnot.GetAttachedEntities2()
        Dim myFeature As LanroLio.ChamferFeatureData2
        ' Only the first attached entity is used, as a face; the definition of its owning feature
        ' supplies the chamfer data.
        Dim mFace2 As LanroLio.Face2 = AnnotAttEnt(0)
        myFeature = mFace2.GetFeature.GetDefinition
        ' Index 0 selects the first chamfer distance of the edge chamfer.
        myChamfer = myFeature.GetEdgeChamferDistance(0)
        trcMsg("Chamfer: " & myChamfer)
        ' Returning here keeps the normal path from running into the handler label.
        Return myChamfer
ErrorHandler:
        errMsg(Err, "modTools", "getChamferLength")
        Return myChamfer
    End Function
    ''' <summary>
    ''' get Angle of Chamfer 
    ''' </summary>
    ''' <param name="dispDim"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getChamferAngle(ByRef dispDim As LanroLio.DisplayDimension) As Double
        ' Same lookup chain as getChamferLength; on failure the handler logs the error and 0 is
        ' returned.
        On Error GoTo ErrorHandler
        Dim myAngle As Double = 0
        Dim myAnnot As LanroLio.Annotation = dispDim.GetAnnotation()
        Dim AnnotAttEnt As Object = myAnnot.GetAttachedEntities2()
        Dim myFeature As LanroLio.ChamferFeatureData2
        Dim mFace2 As LanroLio.Face2 = AnnotAttEnt(0)
        myFeature = mFace2.GetFeature.GetDefinition()
        ' Reads the angle property instead of a distance; the trace text still says "Chamfer:".
        myAngle = myFeature.EdgeChamferAngle
        trcMsg("Chamfer: " & myAngle)
        Return myAngle
ErrorHandler:
        errMsg(Err, "modTools", "getChamferAngle")
        Return myAngle
    End Function

End Module
