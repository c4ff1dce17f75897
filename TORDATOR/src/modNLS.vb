' Loads the program's localized interface texts into public module-level strings that the toolbar,
' menus, tooltips, dialogs and message boxes read directly. setNLSLanguage is the only procedure:
' it takes the preferred language from prefLang and builds the shared resource manager rm. For
' German or English it also sets the resource culture and fixes the license-mode and label-type
' literals, then fetches each text through modTools.getString using a key, a German text and the
' language file path. Every field starts as Nothing, so setNLSLanguage must run before any of
' these strings is displayed. Each later call overwrites the fields it assigns.
Imports System.Resources
Imports System.Globalization

Module modNLS

    ''' <summary>
    ''' Toolbar button captions, filled in the toolbar-button section of setNLSLanguage. Like every
    ''' String field here, each holds Nothing until that procedure has run.
    ''' </summary>
    Public lstrPruefmarken As String
    Public lstrSetzenNeu As String
    Public lstrInsert As String
    Public lstrDelete As String
    Public lstrEnum As String
    Public lstrAutomaticFlags As String
    Public lstrCreateReport As String
    Public lstrShowDimension As String


    ''' <summary>
    ''' Captions for the framed boxes of the report settings, such as report type, tolerance
    ''' calculation and counter. setNLSLanguage fills them in its framed-boxes section.
    ''' </summary>
    Public lstrReport As String
    Public lstrDimension As String
    Public lstrReportType As String
    Public lstrCalcTol As String
    Public lstrCalcGenTol As String
    Public lstrEMPB As String
    Public lstrLFG As String
    Public lstrCounter As String

    ''' <summary>
    ''' Menu entry texts. lstrMenuname is also fetched through the language file, so the menu's
    ''' top-level name can differ per language even though its German text is the program name.
    ''' </summary>
    Public lstrMenuname As String
    Public lstrFlaglist As String
    Public lstrTolerance As String
    Public lstrBlockRefresh As String
    Public lstrSettings As String
    Public lstrHelp As String

    ''' <summary>
    ''' Neither of the next two fields is assigned by setNLSLanguage; lstrAusblenden is.
    ''' </summary>
    Public lstrUngenutztePruefmarkeLoeschen As String
    Public lstrAlleLoeschen As String
    Public lstrAusblenden As String

    'Tooltiptexte Prüfmarkenleiste und Menüs
    Public lstrTTSetzenEinerPruefmarke As String
    ''' <summary>
    ''' Tooltip fields are fetched in the tooltip section of setNLSLanguage. Their keys equal the
    ''' field names, so the language file needs one entry per field under that exact name.
    ''' </summary>
    Public lstrTTEinfuegenEinerPruefmarke As String
    Public lstrTTLoeschenEinerPruefmarke As String
    Public lstrTTLoeschenEinerPruefmarkeOhneBemassung As String
    Public lstrTTAllePruefmarkenLoeschen As String
    Public lstrTTOptionen As String
    Public lstrTTPruefmarkenliste As String
    Public lstrTTAllgemeintoleranzen As String
    Public lstrTTBloeckeAktualisieren As String
    Public lstrTTEinstellungenVornehmen As String
    Public lstrTTHilfe As String
    Public lstrTTInfo As String
    Public lstrTTAllePruefmarkenNeuNumerieren As String
    Public lstrTTAllePruefmarkenAutomatischSetzen As String
    Public lstrTTBerichtErzeugen As String
    Public lstrTTBemassungAnzeigen As String
    Public lstrTTPruefmarkenAusblenden As String
    Public lstrTTWaehlenSieEinenTypAus As String

    'LeistenTexte (Prüfmarkenleiste)
    Public lstrLBGruppieren As String
    ''' <summary>
    ''' Toolstrip labels for grouping and insert mode; lstrLBEinfuegen and lstrLBEinfuegeposition
    ''' have separate keys even though both relate to inserting.
    ''' </summary>
    Public lstrLBFreistehend As String
    Public lstrLBEinfuegen As String
    Public lstrLBEinfuegeposition As String

    'Texte im C/V Fenster
    Public lstrLBPrefsDefLabel As String
    ''' <summary>
    ''' Label texts of the preferences dialog. Most German texts end in a colon, so a translation in
    ''' the language file should keep that form to match the dialog layout.
    ''' </summary>
    Public lstrLBPrefsIdentProp As String
    Public lstrLBPrefsLicenceCode As String
    Public lstrLBPrefsLogFileName As String
    Public lstrLBPrefsNamedTable As String
    Public lstrLBPrefsSecurityMode As String

    ''' <summary>
    ''' Further preference labels on report format, tolerance tables and templates.
    ''' lstrLBPrefsVorlage and lstrLBPrefsVorlageExcel share the same German text but use separate
    ''' keys, so each can be translated on its own.
    ''' </summary>
    Public lstrLBPrefsBenutzerTabelle As String
    Public lstrLBPrefsBerichtsformat As String
    Public lstrLBPrefsDoppelteMarken As String
    Public lstrLBPrefsEMP As String
    Public lstrLBPrefsExcelOff As String
    Public lstrLBPrefsFunktion As String
    Public lstrLBPrefsPropForVers As String
    Public lstrLBPrefsSepSpalte As String
    Public lstrLBPrefsAussBereich As String
    Public lstrLBPrefsToleranztabelle As String
    Public lstrLBPrefsVorlage As String
    Public lstrLBPrefsVorlageExcel As String

    ''' <summary>
    ''' The line-feed and template-folder labels are assigned at the end of the preferences-label
    ''' section of setNLSLanguage.
    ''' </summary>
    Public lstrLBPrefsZeilenFuerTabelle As String
    Public lstrLBPrefsVorlagenOrdner As String

    'Texte der Framesboxen 
    Public lstrFRPrefsAbmassliste As String
    ''' <summary>
    ''' Titles of the preference dialog's frames, assigned in the framed-boxes block near the end of
    ''' setNLSLanguage.
    ''' </summary>
    Public lstrFRPrefsAllgemeintol As String
    Public lstrFRPrefsEinstellungen As String
    Public lstrFRPrefsExcelAufZeichnung As String
    Public lstrFRPrefsLizenz As String
    Public lstrFRPrefsVerschiedenes As String

    'MsgBox-Meldungen
    Public lstrMBWirklichAllePruefmarkenLoeschen As String
    ''' <summary>
    ''' Message-box texts. Several German texts contain %1 as a slot for a value such as a file
    ''' name, table name or start count, so language-file entries for those keys should keep the
    ''' same marker.
    ''' </summary>
    Public lstrMBDieVorlagendateiIstNichtVorhanden As String
    Public lstrMBWordKonnteNichtGestartetWerden As String
    Public lstrMBExcelKonnteNichtGestartetWerden As String
    Public lstrMBTabelleNichtInDerWordVorlage As String
    Public lstrMBTabelleBesitztNichtGenuegendSpalten As String
    Public lstrMBMehrAls40Funktionsmarken As String
    Public lstrMBMehrAls40Massmarken As String
    Public lstrMBDemoversionIstAbgelaufen As String
    Public lstrMBDemoversionVerbleibendeStart As String
    Public lstrMBSoftwareschutzIstNichtInstalliert As String
    Public lstrMBKeineGueltigeLizenz As String

    ''' <summary>
    ''' Second group of message-box texts, fetched last in setNLSLanguage.
    ''' </summary>
    Public lstrMBAllePruefmarkenLoeschen As String
    Public lstrMBBeschriftungEingeben As String
    Public lstrMBBittePositionAuswaehlen As String
    Public lstrMBPruefmarkeFuerBemassungIstVorhanden As String
    Public lstrMBAnfuegenNurAmEndeEinerGruppe As String
    Public lstrMBPruefmarkeSchonVorhanden As String
    ''' <summary>
    ''' Shown while a report is being produced; fetched at the start of the options section in
    ''' setNLSLanguage.
    ''' </summary>
    Public lstrBerichtwirderzeugt As String
    Public lstrLBReport_Settings As String


    ''' <summary>
    ''' Label for the option that attaches drawings as pictures to the report.
    ''' </summary>
    Public lstrAppend_Pictures As String


    'Labels der dialoge 


    Public lstrLBGenTol As String
    ''' <summary>
    ''' Dialog control labels, all fetched in the options section of setNLSLanguage just after
    ''' lstrAppend_Pictures.
    ''' </summary>
    Public lstrLBButtn_Cancel As String
    Public lstrLBRotate As String
    Public lstrLBAlt As String
    Public lstrLBLang As String
    Public lstrLBLang_Combo As String
    Public lstrLBcb_Tool As String
    Public lstrLBfrm_Sheets As String
    Public lstrLBTiff_DPI As String

    ''' <summary>
    ''' Window titles, button texts and report-type names of the dialogs. lstrGeneral_Tolerance is
    ''' the one field here whose key is not its own name: it is looked up under
    ''' "lstrTolerance_Title".
    ''' </summary>
    Public lstrfrmPrefs As String
    Public lstrfrmFlagList As String
    Public lstrfrmFlagList_Tab As String
    Public lstrfrmDim As String
    Public lstrfrmText As String
    Public lstrDelete_all As String
    Public lstrDelete_unused As String
    Public lstrDelete_groups As String
    Public lstrOptions As String
    Public lstrCreate_Word_File As String
    Public lstrExp_Dim_Excel As String
    Public lstrExcel_in_Sheet As String
    Public lstrExcelSheetReport As String
    Public lstrExcelSheetReport_no_cover As String
    Public lstrTemplate As String
    Public lstrGeneral_Tolerance As String
    ''' <summary>
    ''' Unlike the other fields, these five are not read from the language file. setNLSLanguage sets
    ''' them as fixed literals, and only when prefLang is "German" or "English". For any other value
    ''' they keep their previous contents, which is Nothing on the first call.
    ''' </summary>
    Public prefstrLicMode_Serial As String
    Public prefstrLicMode_Floating As String
    Public prefstrLicMode_Demo As String
    Public prefstrLabelType_Mass As String
    Public prefstrLabelType_Funktion As String
    ''' <summary>
    ''' Names of the three flag types, each fetched under its own key so the language file can
    ''' rename them.
    ''' </summary>
    Public lstrMarkentyp_1 As String
    Public lstrMarkentyp_2 As String
    Public lstrMarkentyp_3 As String
    Public lstrSearch_Dir As String

    ''' <summary>
    ''' curr_version holds no localized text; the fields after it are the hint, tab and flag-type
    ''' texts fetched at the top of setNLSLanguage.
    ''' </summary>
    Public curr_version As String
    Public lstrTabGeneral As String
    Public lstrTabWord As String
    Public lstrTabExcel As String
    Public lstrDimens As String
    Public lstInspec_Dimension As String
    Public lstrSurface As String
    Public lstrFrm_Pos As String
    Public lstrHint As String
    Public lstrflag_type As String
    Public lstrWhole_drawing As String
    Public lstrShow As String
    Public lstrGetModelanddim As String
    Public lstrAppendFlagtoDim As String
    Public lstrhint_reporttype As String
    Public lstrhint_reporttype_2 As String
    Public lstrhint_reportTemplate As String
    Public lstrhint_excel As String
    Public lstrhint_excelsheets As String
    Public lstrhint_excelondrawing As String
    Public lstrhint_excel_no_cover As String
    Public lstrhint_wordreport As String
    Public lstrhint_addpicture As String
    Public lstrhint_generaltolerance As String
    Public lstrhint_generaltolerance_calc As String
    Public lstrhint_tolerances As String
    Public lstrhint_delFlag As String

    ''' <summary>
    ''' Fills the fields of this module for the current preferred language. Each call creates a new
    ''' ResourceManager in rm, replacing the previous one. Each assigned field gets a fresh string,
    ''' so code that copied a field earlier keeps the old text. For example, switching prefLang from
    ''' "German" to "English" and calling again rewrites every fetched field, but a caption copied
    ''' before that stays German.
    ''' </summary>
    Public Sub setNLSLanguage()

        ' Reads prefLang once into a local, so every branch and every getString call below uses
        ' the same language value for the whole run.
        Dim strPrefLang As String = prefLang

        ' rm is shared with other code. It is rebuilt here over the resource base name
        ' "MRSINRETO2009.Resources" in the assembly that contains My.Application, so lookups
        ' through it come from that assembly's embedded resources.
        rm = New ResourceManager("MRSINRETO2009.Resources", My.Application.GetType().Assembly)

        If (strPrefLang = "German") Then 'common language for TORDATOR options is German not the cultur.
            ' Only the exact strings "German" and "English" select a branch; the comparison is
            ' case-sensitive under the default Option Compare Binary. A value such as "french"
            ' skips both, leaving these literals and the resource culture unchanged, while the
            ' getString calls below still run with that value.
            prefstrLicMode_Serial = "Seriennummer"
            prefstrLicMode_Floating = "Floating"
            prefstrLicMode_Demo = "Demoversion"
            ' The label-type literals are "Mass" in both branches for the dimension type, while
            ' the function type changes between "Funktion" and "Function".
            prefstrLabelType_Mass = "Mass"
            prefstrLabelType_Funktion = "Funktion"
            ' Setting Culture on the generated My.Resources class makes its property lookups use
            ' the German satellite resources. It does not affect the ResourceManager created in
            ' rm.
            My.Resources.Resources.Culture = New Globalization.CultureInfo("de-DE")
        ElseIf (strPrefLang = "English") Then
            ' English license-mode texts. "Floating" and "Demoversion" are identical to the German
            ' ones, so code matching these literals sees the same value for both languages.
            prefstrLicMode_Serial = "Serial number"
            prefstrLicMode_Floating = "Floating"
            prefstrLicMode_Demo = "Demoversion"
            prefstrLabelType_Mass = "Mass"
            prefstrLabelType_Funktion = "Function"

            ' British English culture for the generated resources, so resource-based texts and any
            ' culture-sensitive formatting through that class follow en-GB.
            My.Resources.Resources.Culture = New Globalization.CultureInfo("en-GB")
        End If


        ' From here on, each text is fetched by passing the language, a key, a German text and the
        ' language file path from modTools.prefLangFile to modTools.getString. The keys match the
        ' field names except for lstrGeneral_Tolerance.
        lstrTabGeneral = modTools.getString(strPrefLang, "lstrTabGeneral", "Allgemein", modTools.prefLangFile)
        lstrhint_delFlag = modTools.getString(strPrefLang, "lstrhint_delFlag", "Prüfmarke löschen", modTools.prefLangFile)
        lstrhint_tolerances = modTools.getString(strPrefLang, "lstrhint_tolerances", "Toleranzen berechnen", modTools.prefLangFile)
        lstrhint_generaltolerance_calc = modTools.getString(strPrefLang, "lstrhint_generaltolerance_calc", "Allgemeine Toleranzen berechnen", modTools.prefLangFile)
        lstrhint_generaltolerance = modTools.getString(strPrefLang, "lstrhint_generaltolerance", "Allgemeine Toleranzen", modTools.prefLangFile)
        lstrhint_addpicture = modTools.getString(strPrefLang, "lstrhint_addpicture", "Zeichnung zum Word-Bericht hinzufügen", modTools.prefLangFile)
        lstrhint_wordreport = modTools.getString(strPrefLang, "lstrhint_wordreport", "Word-Bericht erzeugen", modTools.prefLangFile)
        lstrhint_excel_no_cover = modTools.getString(strPrefLang, "lstrhint_excel_no_cover", "Excelbericht ohne Deckblatt erzeugen", modTools.prefLangFile)
        lstrhint_excelondrawing = modTools.getString(strPrefLang, "lstrhint_excelondrawing", "Excelbericht auf die Zeichnung", modTools.prefLangFile)
        lstrhint_excelsheets = modTools.getString(strPrefLang, "lstrhint_excelsheets", "Mehrseitiger Excelprüfbericht mit Deckblatt", modTools.prefLangFile)
        ' The German text given for this key is English, unlike all the other calls, so the value
        ' is whatever getString returns for "lstrhint_excel" in this setting.
        lstrhint_excel = modTools.getString(strPrefLang, "lstrhint_excel", "Create a simple excel report", modTools.prefLangFile)
        lstrhint_reportTemplate = modTools.getString(strPrefLang, "lstrhint_reportTemplate", "Wählen Sie eine Berichtsart aus", modTools.prefLangFile)
        lstrhint_reporttype_2 = modTools.getString(strPrefLang, "lstrhint_reporttype_2", "Bericht mit Funktionsmarken erstellen", modTools.prefLangFile)
        lstrhint_reporttype = modTools.getString(strPrefLang, "lstrhint_reporttype", "Kompletten Bericht erstellen", modTools.prefLangFile)
        ' Hint texts for the dimension dialog's buttons that attach a flag to the selected
        ' dimension or copy model and dimension data from it.
        lstrAppendFlagtoDim = modTools.getString(strPrefLang, "lstrAppendFlagtoDim", "Marke an selektierter Bemaßung anhängen", modTools.prefLangFile)
        lstrGetModelanddim = modTools.getString(strPrefLang, "lstrGetModelanddim", "Modell und Bemaßung aus selektierter Bemaßung übernehmen", modTools.prefLangFile)
        lstrShow = modTools.getString(strPrefLang, "lstrShow", "Anzeigen", modTools.prefLangFile)
        lstrWhole_drawing = modTools.getString(strPrefLang, "lstrWhole_drawing", "Ganze Zeichnung", modTools.prefLangFile)
        lstrDimens = modTools.getString(strPrefLang, "lstrDimens", "Bemassung", modTools.prefLangFile)
        ' The key lstInspec_Dimension lacks the "r" of the other keys, so the language file must
        ' use this exact spelling for the entry to match.
        lstInspec_Dimension = modTools.getString(strPrefLang, "lstInspec_Dimension", "Solidworks-Prüfmass", modTools.prefLangFile)
        lstrSurface = modTools.getString(strPrefLang, "lstrSurface", "Oberfläche", modTools.prefLangFile)
        lstrFrm_Pos = modTools.getString(strPrefLang, "lstrFrm_Pos", "Form/Lage", modTools.prefLangFile)
        lstrHint = modTools.getString(strPrefLang, "lstrHint", "Hinweis", modTools.prefLangFile)
        lstrflag_type = modTools.getString(strPrefLang, "lstrflag_type", "Prüfmarkentyp auswählen", modTools.prefLangFile)

        '----------------------------------------Language settings for Options screen and Word language macro-------'

        lstrBerichtwirderzeugt = modTools.getString(strPrefLang, "lstrBerichtwirderzeugt", "Bericht wird erzeugt...", modTools.prefLangFile)
        ' Options dialog texts. This section and the ones below only assign fields, so their order
        ' does not change any result.
        lstrAppend_Pictures = modTools.getString(strPrefLang, "lstrAppend_Pictures", "Zeichnungen als Bild anhängen", modTools.prefLangFile)
        lstrLBGenTol = modTools.getString(strPrefLang, "lstrLBGenTol", "Allgemeintoleranz setzen", modTools.prefLangFile)
        lstrLBReport_Settings = modTools.getString(strPrefLang, "lstrLBReport_Settings", "Einstellungen für den Bericht", modTools.prefLangFile)
        lstrLBButtn_Cancel = modTools.getString(strPrefLang, "lstrLBButtn_Cancel", "Abbrechen", modTools.prefLangFile)
        lstrLBRotate = modTools.getString(strPrefLang, "lstrLBRotate", "Drehen", modTools.prefLangFile)
        lstrLBAlt = modTools.getString(strPrefLang, "lstrLBAlt", "Alt", modTools.prefLangFile)
        lstrLBLang = modTools.getString(strPrefLang, "lstrLBLang", "Sprache", modTools.prefLangFile)
        lstrLBLang_Combo = modTools.getString(strPrefLang, "lstrLBLang_Combo", "Sprache auswählen", modTools.prefLangFile)
        lstrLBcb_Tool = modTools.getString(strPrefLang, "lstrLBcb_Tool", "Werkzeuggebunden", modTools.prefLangFile)
        lstrLBfrm_Sheets = modTools.getString(strPrefLang, "lstrLBfrm_Sheets", "Bitte wählen Sie die Zeichnungen aus, die an den Bericht gehängt werden sollen:", modTools.prefLangFile)
        lstrLBTiff_DPI = modTools.getString(strPrefLang, "lstrLBTiff_DPI", "DPI der Zeichnungen:", modTools.prefLangFile)

        ' Dialog titles and button captions. lstrfrmFlagList_Tab and lstrDimens share the German
        ' text "Bemassung" but have separate keys.
        lstrfrmPrefs = modTools.getString(strPrefLang, "lstrfrmPrefs", "Einstellungen", modTools.prefLangFile)
        lstrfrmFlagList = modTools.getString(strPrefLang, "lstrfrmFlagList", "Prüfmarken", modTools.prefLangFile)
        lstrfrmFlagList_Tab = modTools.getString(strPrefLang, "lstrfrmFlagList_Tab", "Bemassung", modTools.prefLangFile)
        lstrfrmDim = modTools.getString(strPrefLang, "lstrfrmDim", "Eigenschaften der Dimensionen", modTools.prefLangFile)
        lstrfrmText = modTools.getString(strPrefLang, "lstrfrmText", "Warnungen zum Bericht", modTools.prefLangFile)
        lstrDelete_all = modTools.getString(strPrefLang, "lstrDelete_all", "Alle löschen", modTools.prefLangFile)
        lstrDelete_unused = modTools.getString(strPrefLang, "lstrDelete_unused", "Nicht verwendete löschen", modTools.prefLangFile)
        lstrDelete_groups = modTools.getString(strPrefLang, "lstrDelete_groups", "Gruppen löschen", modTools.prefLangFile)
        lstrOptions = modTools.getString(strPrefLang, "lstrOptions", "Optionen", modTools.prefLangFile)
        lstrCreate_Word_File = modTools.getString(strPrefLang, "lstrCreate_Word_File", "Word Datei erzeugen", modTools.prefLangFile)
        lstrExp_Dim_Excel = modTools.getString(strPrefLang, "lstrExp_Dim_Excel", "Prüfmarken nach Excel exportieren", modTools.prefLangFile)
        lstrExcel_in_Sheet = modTools.getString(strPrefLang, "lstrExcel_in_Sheet", "Excelsheet in die Zeichnung", modTools.prefLangFile)
        lstrExcelSheetReport = modTools.getString(strPrefLang, "lstrExcelSheetReport", "Mehrseitiger Excelprüfbericht", modTools.prefLangFile)
        lstrExcelSheetReport_no_cover = modTools.getString(strPrefLang, "lstrExcelSheetReport_no_cover", "Mehrseitiger Excelprüfbericht ohne Deckblatt", modTools.prefLangFile)
        lstrTemplate = modTools.getString(strPrefLang, "lstrTemplate", "Vorlage", modTools.prefLangFile)
        ' Looked up under "lstrTolerance_Title", not under the field's own name, so a
        ' language-file entry named lstrGeneral_Tolerance would not be used.
        lstrGeneral_Tolerance = modTools.getString(strPrefLang, "lstrTolerance_Title", "Toleranzen", modTools.prefLangFile)
        ' Each flag-type name has its own key, and the German texts only number the types, so the
        ' actual names come from the language file.
        lstrMarkentyp_1 = modTools.getString(strPrefLang, "lstrMarkentyp_1", "Markentyp 1", modTools.prefLangFile)
        lstrMarkentyp_2 = modTools.getString(strPrefLang, "lstrMarkentyp_2", "Markentyp 2", modTools.prefLangFile)
        lstrMarkentyp_3 = modTools.getString(strPrefLang, "lstrMarkentyp_3", "Markentyp 3", modTools.prefLangFile)
        lstrSearch_Dir = modTools.getString(strPrefLang, "lstrSearch_Dir", "Durchsuchen", modTools.prefLangFile)

        '-------------------------language string of the toolbar buttons------------------------------------------

        lstrPruefmarken = modTools.getString(strPrefLang, "lstrPruefmarken", "Prüfmarken", modTools.prefLangFile)

        ' Toolbar captions; lstrPruefmarken, fetched just above, is the toolbar's title text and
        ' the rest are its buttons.
        lstrSetzenNeu = modTools.getString(strPrefLang, "lstrSetzenNeu", "Neu", modTools.prefLangFile)

        lstrInsert = modTools.getString(strPrefLang, "lstrInsert", "Einfügen", modTools.prefLangFile)

        lstrDelete = modTools.getString(strPrefLang, "lstrDelete", "Löschen", modTools.prefLangFile)

        lstrEnum = modTools.getString(strPrefLang, "lstrEnum", "Durchnummerieren", modTools.prefLangFile)

        lstrAutomaticFlags = modTools.getString(strPrefLang, "lstrAutomaticFlags", "Prüfmarken automatisch setzen", modTools.prefLangFile)

        lstrCreateReport = modTools.getString(strPrefLang, "lstrCreateReport", "Bericht erzeugen", modTools.prefLangFile)

        lstrShowDimension = modTools.getString(strPrefLang, "lstrShowDimension", "Bemaßung anzeigen", modTools.prefLangFile)

        '----------------------------------------Language settings for framed boxes-------------------'
        lstrReport = modTools.getString(strPrefLang, "lstrReport", "Prüfbericht", modTools.prefLangFile)

        ' Report-frame captions. lstrCalcGenTol has the same German text as
        ' lstrhint_generaltolerance_calc above, but a separate key.
        lstrDimension = modTools.getString(strPrefLang, "lstrDimension", "Bemaßungen", modTools.prefLangFile)
        lstrReportType = modTools.getString(strPrefLang, "lstrReportType", "Berichtart", modTools.prefLangFile)
        lstrCalcTol = modTools.getString(strPrefLang, "lstrCalcTol", "Benutzerdef. Toleranzen berechnen", modTools.prefLangFile)
        lstrCalcGenTol = modTools.getString(strPrefLang, "lstrCalcGenTol", "Allgemeine Toleranzen berechnen", modTools.prefLangFile)

        lstrEMPB = modTools.getString(strPrefLang, "lstrEMPB", "Erstmusterprüfbericht", modTools.prefLangFile)

        lstrLFG = modTools.getString(strPrefLang, "lstrLFG", "Liste Funktionsgrößen", modTools.prefLangFile)
        lstrCounter = modTools.getString(strPrefLang, "lstrCounter", "Zähler", modTools.prefLangFile)

        '------------------------------string of other metods -------------------------------------------------------------'

        lstrMenuname = modTools.getString(strPrefLang, "lstrMenuname", "TORDATOR", modTools.prefLangFile)
        ' Menu entries. lstrTolerance uses the same German text as lstrLBGenTol, while
        ' lstrFlaglist and lstrSettings end in an ellipsis that the tooltip texts lack.
        lstrFlaglist = modTools.getString(strPrefLang, "lstrFlaglist", "Prüfmarkenliste...", modTools.prefLangFile)
        lstrTolerance = modTools.getString(strPrefLang, "lstrTolerance", "Allgemeintoleranz setzen", modTools.prefLangFile)
        lstrBlockRefresh = modTools.getString(strPrefLang, "lstrBlockRefresh", "Blöcke aktualisieren", modTools.prefLangFile)
        lstrSettings = modTools.getString(strPrefLang, "lstrSettings", "Optionen...", modTools.prefLangFile)
        lstrHelp = modTools.getString(strPrefLang, "lstrHelp", "Hilfe", modTools.prefLangFile)

        ' lstrAusblenden is the only one of the three fields declared together with it that
        ' setNLSLanguage assigns.
        lstrAusblenden = modTools.getString(strPrefLang, "lstrAusblenden", "Ausblenden", modTools.prefLangFile)

        '------------------------------Tooltip texts of buttens -------------------------------------------------------------'

        lstrTTSetzenEinerPruefmarke = modTools.getString(strPrefLang, "lstrTTSetzenEinerPruefmarke", "Setzen einer Prüfmarke", modTools.prefLangFile)
        ' Tooltip texts for the toolbar and menu buttons.
        lstrTTEinfuegenEinerPruefmarke = modTools.getString(strPrefLang, "lstrTTEinfuegenEinerPruefmarke", "Einfügen einer Prüfmarke", modTools.prefLangFile)
        lstrTTLoeschenEinerPruefmarke = modTools.getString(strPrefLang, "lstrTTLoeschenEinerPruefmarke", "Löschen einer Prüfmarke", modTools.prefLangFile)
        lstrTTLoeschenEinerPruefmarkeOhneBemassung = modTools.getString(strPrefLang, "lstrTTLoeschenEinerPruefmarkeOhneBemassung", "Löschen von Prüfmarke, zu denen keine Bemassung existiert", modTools.prefLangFile)
        lstrTTAllePruefmarkenLoeschen = modTools.getString(strPrefLang, "lstrTTAllePruefmarkenLoeschen", "Alle Prüfmarke komplett löschen", modTools.prefLangFile)
        lstrTTOptionen = modTools.getString(strPrefLang, "lstrTTOptionen", "Optionen", modTools.prefLangFile)
        lstrTTPruefmarkenliste = modTools.getString(strPrefLang, "lstrTTPruefmarkenliste", "Prüfmarkenliste", modTools.prefLangFile)
        lstrTTAllgemeintoleranzen = modTools.getString(strPrefLang, "lstrTTAllgemeintoleranzen", "Allgemeintoleranz", modTools.prefLangFile)
        lstrTTBloeckeAktualisieren = modTools.getString(strPrefLang, "lstrTTBloeckeAktualisieren", "Blöcke aktualisieren", modTools.prefLangFile)
        lstrTTEinstellungenVornehmen = modTools.getString(strPrefLang, "lstrTTEinstellungenVornehmen", "Einstellungen vornehmen", modTools.prefLangFile)
        lstrTTHilfe = modTools.getString(strPrefLang, "lstrTTHilfe", "Hilfe", modTools.prefLangFile)
        lstrTTInfo = modTools.getString(strPrefLang, "lstrTTInfo", "Info", modTools.prefLangFile)
        lstrTTAllePruefmarkenAutomatischSetzen = modTools.getString(strPrefLang, "lstrTTAllePruefmarkenAutomatischSetzen", "Alle Prüfmarken automatisch setzen", modTools.prefLangFile)
        lstrTTAllePruefmarkenNeuNumerieren = modTools.getString(strPrefLang, "lstrTTAllePruefmarkenNeuNumerieren", "Alle Prüfmarken neu Nummerieren", modTools.prefLangFile)
        lstrTTBerichtErzeugen = modTools.getString(strPrefLang, "lstrTTBerichtErzeugen", "Prüfbericht erzeugen", modTools.prefLangFile)
        lstrTTBemassungAnzeigen = modTools.getString(strPrefLang, "lstrTTBemassungAnzeigen", "Bemassung anzeigen", modTools.prefLangFile)
        ' The German text contains the %1 slot inside quotes, so language-file entries for this
        ' key should keep that marker.
        lstrTTPruefmarkenAusblenden = modTools.getString(strPrefLang, "lstrTTPruefmarkenAusblenden", "Prüfmarken '%1' ausblenden", modTools.prefLangFile)
        lstrTTWaehlenSieEinenTypAus = modTools.getString(strPrefLang, "lstrTTWaehlenSieEinenTypAus", "Wählen Sie einen Typ für Ihre Prüfmarke aus!", modTools.prefLangFile)

        '------------------------------Texte für die Toolstrip -------------------------------------------------------------'
        '--------------------------------------------------------------------------------------------------'
        lstrLBGruppieren = modTools.getString(strPrefLang, "lstrLBGruppieren", "Gruppieren", modTools.prefLangFile)
        ' Toolstrip labels for grouping and the insert position of new flags.
        lstrLBFreistehend = modTools.getString(strPrefLang, "lstrLBFreistehend", "freistehend", modTools.prefLangFile)
        lstrLBEinfuegen = modTools.getString(strPrefLang, "lstrLBEinfuegen", "einfügen", modTools.prefLangFile)
        lstrLBEinfuegeposition = modTools.getString(strPrefLang, "lstrLBEinfuegeposition", "Einfügeposition", modTools.prefLangFile)


        '------------------------------Texte für den C/V Dialog -------------------------------------------------------------'
        '--------------------------------------------------------------------------------------------------'

        lstrLBPrefsDefLabel = modTools.getString(strPrefLang, "lstrLBPrefsDefLabel", "Standardmarke:", modTools.prefLangFile)
        ' Preference labels for the licence, log file and naming settings of the options dialog.
        lstrLBPrefsIdentProp = modTools.getString(strPrefLang, "lstrLBPrefsIdentProp", "Dateieigenschaft für Zeichnungsnummer:", modTools.prefLangFile)
        lstrLBPrefsLicenceCode = modTools.getString(strPrefLang, "lstrLBPrefsLicenceCode", "Lizenzcode:", modTools.prefLangFile)
        lstrLBPrefsLogFileName = modTools.getString(strPrefLang, "lstrLBPrefsLogFileName", "Protokolldatei:", modTools.prefLangFile)
        lstrLBPrefsNamedTable = modTools.getString(strPrefLang, "lstrLBPrefsNamedTable", "Benannte Tabelle:", modTools.prefLangFile)
        lstrLBPrefsSecurityMode = modTools.getString(strPrefLang, "lstrLBPrefsSecurityMode", "Lizenztyp:", modTools.prefLangFile)

        lstrLBPrefsBenutzerTabelle = modTools.getString(strPrefLang, "lstrLBPrefsBenutzerTabelle", "Benutzerdefinierter Tabelle:", modTools.prefLangFile)
        lstrLBPrefsBerichtsformat = modTools.getString(strPrefLang, "lstrLBPrefsBerichtsformat", "Berichtsformat:", modTools.prefLangFile)
        lstrLBPrefsDoppelteMarken = modTools.getString(strPrefLang, "lstrLBPrefsDoppelteMarken", "Doppelte Marken erlauben:", modTools.prefLangFile)
        lstrLBPrefsEMP = modTools.getString(strPrefLang, "lstrLBPrefsEMP", "Erstmusterprüfbericht:", modTools.prefLangFile)
        lstrLBPrefsExcelOff = modTools.getString(strPrefLang, "lstrLBPrefsExcelOff", "Excel-Offset:", modTools.prefLangFile)
        lstrLBPrefsFunktion = modTools.getString(strPrefLang, "lstrLBPrefsFunktion", "Liste der Funktionsgrößen:", modTools.prefLangFile)
        lstrLBPrefsPropForVers = modTools.getString(strPrefLang, "lstrLBPrefsPropForVers", "Eigen. für Version:", modTools.prefLangFile)
        lstrLBPrefsSepSpalte = modTools.getString(strPrefLang, "lstrLBPrefsSepSpalte", "Abmaße in separaten Spalten:", modTools.prefLangFile)
        lstrLBPrefsAussBereich = modTools.getString(strPrefLang, "lstrLBPrefsAussBereich", "Toleranzen ausserhalb des Tabellenbereichs nicht anzeigen:", modTools.prefLangFile)
        lstrLBPrefsToleranztabelle = modTools.getString(strPrefLang, "lstrLBPrefsToleranztabelle", "Toleranztabelle:", modTools.prefLangFile)
        lstrLBPrefsVorlage = modTools.getString(strPrefLang, "lstrLBPrefsVorlage", "Vorlage:", modTools.prefLangFile)
        ' Same German text as lstrLBPrefsVorlage above, but a separate key, so the two template
        ' labels can be translated differently.
        lstrLBPrefsVorlageExcel = modTools.getString(strPrefLang, "lstrLBPrefsVorlageExcel", "Vorlage:", modTools.prefLangFile)

        ' Last two preference labels; lstrLBPrefsVorlagenOrdner is the only one in this group
        ' whose German text has no trailing colon.
        lstrLBPrefsZeilenFuerTabelle = modTools.getString(strPrefLang, "lstrLBPrefsZeilenFuerTabelle", "Zeilenvorschub für unbenannte Tabelle:", modTools.prefLangFile)
        lstrLBPrefsVorlagenOrdner = modTools.getString(strPrefLang, "lstrLBPrefsVorlagenOrdner", "Vorlagenverzeichnis", modTools.prefLangFile)

        '------------------------------Texte der Framesboxen -------------------------------------------------------------'

        lstrFRPrefsAbmassliste = modTools.getString(strPrefLang, "lstrFRPrefsAbmassliste", "Abmaßliste", modTools.prefLangFile)
        ' Frame titles of the preferences dialog.
        lstrFRPrefsAllgemeintol = modTools.getString(strPrefLang, "lstrFRPrefsAllgemeintol", "Allgemeintoleranzen", modTools.prefLangFile)
        lstrFRPrefsEinstellungen = modTools.getString(strPrefLang, "lstrFRPrefsEinstellungen", "Einstellungen für Bericht", modTools.prefLangFile)
        lstrFRPrefsExcelAufZeichnung = modTools.getString(strPrefLang, "lstrFRPrefsExcelAufZeichnung", "Excel auf Zeichnung", modTools.prefLangFile)
        lstrFRPrefsLizenz = modTools.getString(strPrefLang, "lstrFRPrefsLizenz", "Lizenz", modTools.prefLangFile)
        lstrFRPrefsVerschiedenes = modTools.getString(strPrefLang, "lstrFRPrefsVerschiedenes", "Verschiedenes", modTools.prefLangFile)

        '------------------------------ MsgBox -------------------------------------------------------------'

        lstrMBWirklichAllePruefmarkenLoeschen = modTools.getString(strPrefLang, "lstrMBWirklichAllePruefmarkenLoeschen", "Wirklich ALLE Prüfmarken löschen?", modTools.prefLangFile)
        ' Message texts for template, startup and table problems. The ones carrying %1 expect a
        ' single value such as a file or table name.
        lstrMBDieVorlagendateiIstNichtVorhanden = modTools.getString(strPrefLang, "lstrMBDieVorlagendateiIstNichtVorhanden", "Die Vorlagedatei: %1 ist nicht vorhanden!", modTools.prefLangFile)
        lstrMBWordKonnteNichtGestartetWerden = modTools.getString(strPrefLang, "lstrMBWordKonnteNichtGestartetWerden", "Word konnte nicht gestartet werden! Überprüfen Sie ob Word auf Ihrem Computer installiert ist!", modTools.prefLangFile)
        lstrMBExcelKonnteNichtGestartetWerden = modTools.getString(strPrefLang, "lstrMBExcelKonnteNichtGestartetWerden", "Excel konnte nicht gestartet werden! Überprüfen Sie ob Word auf Ihrem Computer installiert ist!", modTools.prefLangFile)
        lstrMBTabelleNichtInDerWordVorlage = modTools.getString(strPrefLang, "lstrMBTabelleNichtInDerWordVorlage", "Tabelle: %1 nicht in der Word-Vorlage vorhanden!", modTools.prefLangFile)
        lstrMBTabelleBesitztNichtGenuegendSpalten = modTools.getString(strPrefLang, "lstrMBTabelleBesitztNichtGenuegendSpalten", "Tabelle: %1 besitzt nicht genügend Spalten!", modTools.prefLangFile)
        ' Messages about the number of flags. The limit numbers are part of each German text, so
        ' any change to a limit must also be made in the language file entries.
        lstrMBMehrAls40Funktionsmarken = modTools.getString(strPrefLang, "lstrMBMehrAls40Funktionsmarken", "Es sind mehr als 40 Funktionsmarken vorhanden!", modTools.prefLangFile)
        lstrMBMehrAls40Massmarken = modTools.getString(strPrefLang, "lstrMBMehrAls40Massmarken", "Es sind mehr als 60 Massmarken vorhanden!", modTools.prefLangFile)
        lstrMBDemoversionIstAbgelaufen = modTools.getString(strPrefLang, "lstrMBDemoversionIstAbgelaufen", "Demolizenz ist abgelaufen!", modTools.prefLangFile)
        lstrMBDemoversionVerbleibendeStart = modTools.getString(strPrefLang, "lstrMBDemoversionVerbleibendeStart", "Demoversion TORDATOR. Verbleibende Starts: %1", modTools.prefLangFile)
        lstrMBSoftwareschutzIstNichtInstalliert = modTools.getString(strPrefLang, "lstrMBSoftwareschutzIstNichtInstalliert", "Softwareschutz ist nicht richtig installiert!", modTools.prefLangFile)
        ' The %1 here is a slot inside parentheses for a detail about the licence code.
        lstrMBKeineGueltigeLizenz = modTools.getString(strPrefLang, "lstrMBKeineGueltigeLizenz", "Kein gültiger Lizenzcode vorhanden! (%1)", modTools.prefLangFile)


        ' Last message group; several of these texts carry no slot, while
        ' lstrMBPruefmarkeSchonVorhanden expects %1 for the flag label.
        lstrMBAllePruefmarkenLoeschen = modTools.getString(strPrefLang, "lstrMBAllePruefmarkenLoeschen", "Wirklich ALLE Prüfmarken aktualisieren?", modTools.prefLangFile)
        lstrMBBeschriftungEingeben = modTools.getString(strPrefLang, "lstrMBBeschriftungEingeben", "Prüfmarkenbeschriftung eingeben!", modTools.prefLangFile)
        lstrMBBittePositionAuswaehlen = modTools.getString(strPrefLang, "lstrMBBittePositionAuswaehlen", "Bitte Einfügeposition auswählen!", modTools.prefLangFile)
        lstrMBPruefmarkeFuerBemassungIstVorhanden = modTools.getString(strPrefLang, "lstrMBPruefmarkeFuerBemassungIstVorhanden", "Prüfmarke für Bemaßug ist bereits vorhanden!", modTools.prefLangFile)
        lstrMBAnfuegenNurAmEndeEinerGruppe = modTools.getString(strPrefLang, "lstrMBAnfuegenNurAmEndeEinerGruppe", "Prüfmarke können nur ans Ende einer Gruppe angefügt werden!", modTools.prefLangFile)
        ' Final assignment of setNLSLanguage; after it, every field the procedure assigns holds
        ' text for the current language.
        lstrMBPruefmarkeSchonVorhanden = modTools.getString(strPrefLang, "lstrMBPruefmarkeSchonVorhanden", "Prüfmarke: (%1) ist schon vorhanden!", modTools.prefLangFile)

    End Sub


End Module
