Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Management
Imports System.Security.Cryptography
Imports Aladdin.HASP
Imports LanroLio
Imports SWPublished
Imports SwConst
Imports System.Environment
Imports TORDATOR.FileSearch

''' <summary>
''' COM-visible add-in class that SolidWorks creates through its GUID and ProgId. RegisterFunction
''' builds the add-in's registry keys from this GUID. The public an* subs and DocNONE_ItemUpdate are
''' looked up by the name strings passed to AddMenuItem2 and AddToolbarCommand2 in ConnectToSW, so
''' renaming one of them breaks the menu or button bound to it.
''' </summary>
<Guid("E7F8443F-4A8F-4156-8C62-0F02B08B2A22")>
<ProgId("TORDATOR2010.TORDATOR")> _
Public Class ReportTool
    Implements SWPublished.SwAddin

    'Kopierschutz============================
    Dim status As HaspStatus
    ''' <summary>
    ''' The HASP feature, session and last status are used only in floating-licence mode.
    ''' ConnectToSW creates the session and logs in. Each guarded command logs out and back in, and
    ''' DisconnectFromSW logs out. In every other mode haspSession stays Nothing, so every use of it
    ''' sits behind a floating-mode check.
    ''' </summary>
    Dim feature As HaspFeature
    '========================================

    Dim iCookie As Integer
    ''' <summary>
    ''' Holds the id returned by AddToolbar4. AddToolbarCommand2 needs it to place buttons on the
    ''' right toolbar, and RemoveToolbar2 needs it when the add-in disconnects.
    ''' </summary>
    Dim iDrwToolBarID As Integer
    Dim WithEvents tordator_App As Application
    ''' <summary>
    ''' Holds the localized menu title fixed at connect time. DisconnectFromSW removes the menus by
    ''' this same string, so it must not change while the add-in is loaded.
    ''' </summary>
    Dim menuName As String
    ''' <summary>
    ''' The WMI adapter collection is filled once in ConnectToSW. The MAC-address licence check
    ''' walks it a second time instead of querying WMI again.
    ''' </summary>
    Dim mc As ManagementClass
    Dim mo As ManagementObject
    Dim moc As ManagementObjectCollection
    ''' <summary>
    ''' Res collects the hex digest in the serial-number check, two characters per hash byte; Tmp
    ''' holds the text of one byte while it is zero-padded.
    ''' </summary>
    Dim Res As String = ""
    Dim Tmp As String = ""
    ''' <summary>
    ''' Passed to every haspSession.Login call, both at connect time and in each command's re-login.
    ''' </summary>
    Dim vendorCode As String = "YOUR_HASP_VENDOR_CODE"
    Dim haspSession As Hasp

    ''' <summary>
    ''' A public parameterless constructor is needed so COM can create the class from its ProgId.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Runs when the assembly is registered for COM. It writes the Addins key under the local
    ''' machine with a default value of 1 plus a description and a title. It then writes the startup
    ''' key under the current user. Finally it copies the "home" value from the 32-bit registry view
    ''' into the native key.
    ''' </summary>
    <ComRegisterFunctionAttribute()>
    Shared Sub RegisterFunction(ByVal t As Type)
        Dim localMachineKey As RegistryKey
        Dim currentUserKey As RegistryKey
        Dim rootKey As RegistryKey
#If True Then
        localMachineKey = Microsoft.Win32.Registry.LocalMachine
        currentUserKey = Microsoft.Win32.Registry.CurrentUser

        Dim registryKeySw As String
        registryKeySw = "SOFTWARE\\SolidWorks\\SolidWorks 2010\\Addins\\{" + t.GUID.ToString + "}"
        rootKey = localMachineKey.CreateSubKey(registryKeySw)
        ' Passing Nothing as the name sets the key's default value, which is the value the host
        ' reads for this add-in.
        rootKey.SetValue(Nothing, 1)
        rootKey.SetValue("Description", "Tools zur Erstellung von Berichten")
        rootKey.SetValue("Title", "TORDATOR 2010")

        '' SolidWorks will automatically load the Addin if this 
        '' following registry location has a value 1 in it.

        registryKeySw = "Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString + "}"
        rootKey = currentUserKey.CreateSubKey(registryKeySw)
        rootKey.SetValue(Nothing, 1)
        '=================================================================================================================
        Try
            rootKey = localMachineKey.CreateSubKey("SOFTWARE\SOLDAFEN-SOLUTION\TORDATOR 2010")
            ' If the 32-bit key is missing, OpenSubKey returns Nothing and GetValue throws. The
            ' empty Catch swallows that, so registration still succeeds and simply leaves "home"
            ' unset.
            If localMachineKey.OpenSubKey("SOFTWARE\Wow6432Node\SOLDAFEN-SOLUTION\TORDATOR 2010").GetValue("home") <> "" Then
                rootKey.SetValue("home", localMachineKey.OpenSubKey("SOFTWARE\Wow6432Node\SOLDAFEN-SOLUTION\TORDATOR 2010").GetValue("home"))
            End If
        Catch

        End Try
#End If
    End Sub

    ''' <summary>
    ''' Runs on COM unregistration and deletes the same two keys RegisterFunction created.
    ''' RegistryKey.DeleteSubKey throws if a key is absent, so the second key is not deleted when
    ''' the first one is missing. The "home" key written during registration is left in place.
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Shared Sub UnregisterFunction(ByVal t As Type)
        Dim localMachineKey As RegistryKey
        Dim keyCu As RegistryKey

        Dim registryKeySw As String

        localMachineKey = Registry.LocalMachine
        keyCu = Registry.CurrentUser

        registryKeySw = "SOFTWARE\\SolidWorks\\SolidWorks 2010\\Addins\\{" + t.GUID.ToString + "}"
        localMachineKey.DeleteSubKey(registryKeySw)
        registryKeySw = "Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString + "}"
        keyCu.DeleteSubKey(registryKeySw)

    End Sub

    ''' <summary>
    ''' Called by SolidWorks when it loads the add-in; returning False refuses the load. The steps
    ''' run in order: version check, callback registration, globals and language setup, MAC lookup,
    ''' runtime DLL copy, licence check, then menus, toolbar and property-manager objects. With On
    ''' Error GoTo funcErr and Resume Next, a runtime error skips only the failing statement and the
    ''' method carries on.
    ''' </summary>
    Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements SWPublished.ISwAddin.ConnectToSW
        On Error GoTo funcErr
        Dim logOK As Boolean
        Dim frmWelcome As frmInfo = New frmInfo

        Dim FileSearch As FileSearch = New FileSearch("LANROLIO.EXE", "C:\Programme\SolidWorks\", True, True)

        Dim i As Integer

        Dim strDate As String
        Dim strDatTmp, strSerLicense As String
        Dim licInfo() As String


        ' theApp is the shared application reference that every command and other module reads. It
        ' is set first because everything after it calls through it.
        theApp = ThisSW


        ' Only a revision beginning with "18" is accepted. For example, "18.3.0" passes, while
        ' "19.0.0" logs the message, shows it, and stops the load.
        If Not theApp.RevisionNumber.StartsWith("18") Then
            trcMsg("SolidWorks 2010 wird benötigt! (" & theApp.RevisionNumber & ")")
            MsgBox("SolidWorks 2010 wird benötigt! (" & theApp.RevisionNumber & ")", vbInformation, "TORDATOR 2010")
            Return False
        End If


        iCookie = Cookie

        ' Passes the module handle of this assembly and this instance to the host. The callback
        ' names in the menu and toolbar calls below are then resolved as public methods of this
        ' object.
        logOK = theApp.SetAddinCallbackInfo(System.Runtime.InteropServices.Marshal.GetHINSTANCE( _
        Assembly.GetExecutingAssembly.GetModules()(0)).ToInt32, Me, iCookie)

        ' initGlobalVars and setNLSLanguage run before any pref* or lstr* global is read below.
        ' The licence type, codes and menu texts depend on them.
        initGlobalVars()

        'sprache der anwendung einstellen
        Call setNLSLanguage()

        '===============lizensierung===========================
        'MAC-Adresse ermitteln

        Dim strLocalMac As String
        ' Enumerates network adapters through WMI and keeps the MAC of the last IP-enabled one in
        ' the colon-separated WMI form, e.g. "00:1A:2B:3C:4D:5E". If no adapter is IP-enabled,
        ' strLocalMac stays Nothing.
        mc = New ManagementClass("Win32_NetworkAdapterConfiguration")
        moc = mc.GetInstances()
        For Each mo In moc
            If CBool(mo("IPEnabled")) Then
                trcMsg("MAC:" & mo("MacAddress").ToString())
                strLocalMac = mo("MacAddress").ToString()
            End If
        Next

        trcMsg("Verwendete MAC=" & strLocalMac)
        If Filepath Is Nothing Then
            trcMsg("In Config.ini kein SWX_PATH vorhanden. Wird nun angelegt ...")
        End If
        ' When the HASP runtime DLL is not beside the host executable, the SWX_Path entry is
        ' written to the ini file and the runtime DLLs are copied there from the bin folder under
        ' the home path.
        If ExistsFile(Filepath & "haspdnert.dll") = False Then
            logOK = WritePrivateProfileString("General", "SWX_Path", Filepath, prefIniFile)
            If Not logOK Then
                error_msg()
            End If
            trcMsg("In Config.ini jetzt SWX_PATH vorhanden.")
            CopyFile(prefHomePath & "\bin\haspdnert.dll", Filepath & "haspdnert.dll", False)
            CopyFile(prefHomePath & "\bin\haspdnert_x64.dll", Filepath & "haspdnert_x64.dll", False)
        
            CopyFile(prefHomePath & "\bin\hasp_windows_86396.dll", Filepath & "hasp_windows_86396.dll", False)
            CopyFile(prefHomePath & "\bin\hasp_windows_x64_86396.dll", Filepath & "hasp_windows_x64_86396.dll", False)
            CopyFile(prefHomePath & "\bin\msvcr71.dll", Filepath & "msvcr71.dll", False)
        End If

        trcMsg("TORDATOR 2010 SP3.4")
        trcMsg("Build: " & My.Application.Info.Version.Revision)
        trcMsg("SolidWorks: " & theApp.RevisionNumber)

        ' strDate starts at 21, above the demo limit of 20. A value the registry read leaves
        ' unchanged therefore counts as expired rather than as a fresh start.
        strDate = 21
        Call update_exists()
        trcMsg("LicenceType: " & prefLicenceType)
        trcMsg("LicenceCode: " & prefLicenceCode)
        trcMsg("Serial Number: " & prefSWXSerial)
        ' Branch order: demo, then floating, then full mode. Any licence type whose code equals
        ' the universal code skips every check and ends in the "Universalcode" branch.
        If prefLicenceType = prefstrLicMode_Demo And prefLicenceCode <> "<UNIVERSAL_LICENCE_CODE>" Then
            trcMsg("Demo-Mode")

            ' &H80000000 is the HKEY_CLASSES_ROOT root handle. The start counter is read from
            ' there; a missing value means expired. With a count of 5, the message shows 15
            ' remaining and 6 is written back. At 20 it shows 0 and writes 21, so the next start
            ' is refused.
            If GetKeyValue(&H80000000, "XYZ.Abcd", "count", strDate) = True Then
                If CInt(strDate) > 20 Then
                    MsgBox(lstrMBDemoversionIstAbgelaufen, vbOKOnly, "TORDATOR")
                    Return False
                Else
                    MsgBox(Replace(lstrMBDemoversionVerbleibendeStart, "%1", (20 - strDate)), vbOKOnly, "TORDATOR")
                    If Not SetKeyValue(&H80000000, "XYZ.Abcd", "count", CShort(strDate) + 1) Then
                        MsgBox(lstrMBDemoversionIstAbgelaufen, vbOKOnly, "TORDATOR")
                        Return False
                    End If
                End If
            Else
                MsgBox(lstrMBDemoversionIstAbgelaufen, vbOKOnly, "TORDATOR")
                Return False
            End If
            frmWelcome.licence.Text = prefstrLicMode_Demo
        Else
            If prefLicenceType = prefstrLicMode_Floating And prefLicenceCode <> "<UNIVERSAL_LICENCE_CODE>" Then
                trcMsg("Lizenzserver-Mode")

                ' Define our feature
                feature = HaspFeature.FromFeature(45)

                ' Instantiate a session object         
                haspSession = New Hasp(feature)
                ' Login to Hasp
                status = HaspStatus.HaspNotFound
                status = haspSession.Login(vendorCode)

                ' Check if we are logged in
                If (HaspStatus.StatusOk <> status) Then
                    trcMsg("USB-Key Fehler aufgetreten.")

                    ' Too many users and a missing key each get their own message. Any other
                    ' status is shown as its numeric value, and all three cases return False.
                    If (status = HaspStatus.TooManyUsers) Then
                        trcMsg("Fehler: Too many Users")
                        MessageBox.Show("Too many users", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                         MessageBoxIcon.Error)
                    ElseIf (status = HaspStatus.HaspNotFound) Then
                        trcMsg("Fehler: USB-Key nicht vorhanden oder zuviele User")
                        MessageBox.Show("USB-Key not found", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                         MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("USB-Dongle Fehler: " & status, "Error TORDATOR 2010", _
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return False
                End If
            Else
                If prefLicenceCode <> "<UNIVERSAL_LICENCE_CODE>" Then
                    trcMsg("Full-Mode")
                    ' Serial mode: the MAC plus a fixed suffix is hashed with MD5 and turned into
                    ' hex. The result must equal the stored licence code exactly. strSerLicense,
                    ' the serial with every "0" replaced by "A", is used only in the failure
                    ' message.
                    If prefLicenceType = prefstrLicMode_Serial Then
                        trcMsg("Prüfe Seriennummer...")
                        strSerLicense = Replace(prefSWXSerial, "0", "A")
                        trcMsg(prefLicenceCode)
                        trcMsg("Verwendete MAC=" & strLocalMac)

                        ' Lizenzcode Testen
                        Dim chaBuffer() As Byte
                        Dim e As String
                        e = strLocalMac & "190"
                        chaBuffer = System.Text.Encoding.UTF8.GetBytes(e)
                        Dim crypto As New System.Security.Cryptography.MD5CryptoServiceProvider
                        Dim hash() As Byte = crypto.ComputeHash(chaBuffer)
                        ' Hex gives uppercase digits without padding, so a byte value of 10
                        ' becomes "A" and then "0A". Sixteen bytes give a 32-character string,
                        ' which the comparison below treats as case-sensitive.
                        For i = 0 To hash.Length - 1
                            Tmp = Hex((hash(i)))
                            If Len(Tmp) = 1 Then
                                Tmp = "0" & Tmp
                            End If
                            Res = Res & Tmp
                        Next

                        ' Lizenzcode Testen
                        If Res <> prefLicenceCode Then
                            trcMsg("Seriennummer nicht ok")
                            MsgBox(Replace(lstrMBKeineGueltigeLizenz, "%1", checkCode(prefLicenceCode, "REPT", strSerLicense)))
                            Return False
                        End If
                        trcMsg("Seriennummer: OK")
                        frmWelcome.licence.Text = "SN: " & prefSWXSerial
                    Else
                        ' MAC mode: the decrypted code must split on "." into at least three
                        ' parts. Part 0 must be "INRT", part 1 must be "10", and part 2 is the
                        ' licensed MAC without colons.
                        trcMsg("Prüfe MAC-Adresse...")
                        trcMsg(prefLicenceCode)
                        strDatTmp = ""
                        strDatTmp = DecryptData(prefLicenceCode)
                        licInfo = Nothing
                        If strDatTmp IsNot Nothing Then licInfo = strDatTmp.Split(".")
                        If licInfo Is Nothing OrElse licInfo.Length < 3 OrElse licInfo(0) <> "INRT" Then
                            MsgBox("Kein gültiger Lizenzcode für TORDATOR vorhanden!")
                            Return False
                        End If
                        If licInfo(1) <> "10" Then
                            MsgBox("Kein gültiger Lizenzcode für TORDATOR mit Solidworks 2010 vorhanden!")
                            Return False
                        End If

                        Dim b As Boolean = False
                        ' Walks the adapters again and stops at the first IP-enabled one whose MAC
                        ' without colons equals part 2; for example, "00:1A:2B:3C:4D:5E" is
                        ' compared as "001A2B3C4D5E". When nothing matches, strLocalMac holds the
                        ' last adapter checked, and that one is named in the error.
                        For Each mo In moc
                            If CBool(mo("IPEnabled")) Then
                                strLocalMac = mo("MacAddress").ToString()
                                If strLocalMac.Replace(":", "") = licInfo(2) Then
                                    b = True
                                    Exit For
                                End If
                            End If
                        Next
                        trcMsg("Verwendete MAC=" & strLocalMac)

                        If b = False Then
                            MsgBox("Kein gültiger Lizenzcode für TORDATOR und MAC-Adresse: " & strLocalMac & " vorhanden!")
                            Return False
                        End If
                        trcMsg("MAC-Adresse: OK")
                        frmWelcome.licence.Text = "NA: " & prefLicenceCode
                    End If
                Else
                    trcMsg("Full-Mode (Universalcode)")
                    frmWelcome.licence.Text = "Universalcode"
                End If
            End If
        End If

        ' Menu creation starts only after every licence branch has passed. Any failure above has
        ' already returned False.
        menuName = lstrMenuname

        'alle Pruefmarkenbloecke anzeigen
        hideFlagsA = True
        hideFlagsB = True
        hideFlagsX = True
        ' The menu and its items are added for drawing documents only. In the "text@parent"
        ' strings, "@Extras@" nests an item in a submenu. DocNONE_ItemUpdate is given as the
        ' enable method for the items.
        logOK = theApp.AddMenu(swDocumentTypes_e.swDocDRAWING, menuName, 5)

        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrSetzenNeu & "...@" + menuName, -1, "anCreate", "DocNONE_ItemUpdate", lstrTTSetzenEinerPruefmarke)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrInsert & "...@" + menuName, -1, "anInsert", "DocNONE_ItemUpdate", lstrTTEinfuegenEinerPruefmarke)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrDelete & "...@" + menuName, -1, "anDelete", "DocNONE_ItemUpdate", lstrTTLoeschenEinerPruefmarke)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, "@" + menuName, -1, "", "DocNONE_Item", "")
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrEnum & "...@" + menuName, -1, "anEnum", "DocNONE_ItemUpdate", lstrTTAllePruefmarkenNeuNumerieren)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrAutomaticFlags & "...@" + menuName, -1, "anAuto", "DocNONE_ItemUpdate", lstrTTAllePruefmarkenAutomatischSetzen)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrCreateReport & "@" + menuName, -1, "anReport", "DocNONE_ItemUpdate", lstrTTBerichtErzeugen)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrShowDimension & "@" + menuName, -1, "anShowDim", "DocNONE_ItemUpdate", lstrTTBemassungAnzeigen)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrFlaglist & "@" + menuName, -1, "anFlags", "DocNONE_ItemUpdate", lstrTTPruefmarkenliste)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrTolerance & "@Extras@" + menuName, -1, "anSetGenTol", "DocNONE_ItemUpdate", lstrTTAllgemeintoleranzen)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrSettings & "@Extras@" + menuName, -1, "anOptions", "DocNONE_ItemUpdate", lstrTTEinstellungenVornehmen)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, "@" + menuName, -1, "DocNONE_Item", "", "")
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, lstrHelp & "@" + menuName, -1, "anHelp", "DocNONE_ItemUpdate", lstrTTHilfe)
        logOK = theApp.AddMenuItem2(swDocumentTypes_e.swDocDRAWING, iCookie, "Info soldafen Solution@" + menuName, -1, "anInfo", "DocNONE_ItemUpdate", lstrTTInfo)

        strDatTmp = ""
        ' The home path is read again from the ini file, so the toolbar bitmap is loaded from the
        ' configured install folder.
        prefHomePath = getString("General", "Tordator_Path", strDatTmp, prefIniFile)
        iDrwToolBarID = theApp.AddToolbar4(iCookie, "TORDATOR", prefHomePath & "\icon\TL2.bmp", prefHomePath & "\icon\TL2.bmp", -1, 8)

        Call setNLSLanguage()
        ' The third argument is the button's image index in the toolbar bitmap, so each command
        ' shows the picture at that position.
        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 0, "anCreate", "", lstrSetzenNeu, lstrTTSetzenEinerPruefmarke)
        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 1, "anReport", "", lstrCreateReport, lstrTTBerichtErzeugen)
        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 2, "anHideA", "", lstrAusblenden, Replace(lstrTTPruefmarkenAusblenden, "%1", prefFlagA.name))
        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 3, "anHideB", "", lstrAusblenden, Replace(lstrTTPruefmarkenAusblenden, "%1", prefFlagB.name))
        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 4, "anHideX", "", lstrAusblenden, Replace(lstrTTPruefmarkenAusblenden, "%1", "Sonstige"))
        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 5, "anFlags", "", lstrFlaglist, lstrTTPruefmarkenliste)

        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 7, "anAuto", "", lstrAutomaticFlags, lstrTTAllePruefmarkenAutomatischSetzen)

        logOK = theApp.AddToolbarCommand2(iCookie, iDrwToolBarID, 8, "anDelete", "", lstrDelete, lstrTTLoeschenEinerPruefmarke)


        ' The property-manager objects are created last. The commands only set their oDoc and call
        ' show, so they must exist before any menu item can fire.
        pmpInsert = New PMHInsert()
        pmpReport = New PMHReport()
        pmpReportExcel = New PMHReportExcel()
        pmpAuto = New PMHAuto()
        pmpDelete = New PMHDelete()
        Return True
funcErr:
        Resume Next
    End Function

    ''' <summary>
    ''' Removes the menu for four document types, although ConnectToSW adds it only for drawings,
    ''' and removes the toolbar by its stored id. In floating mode it logs out of the dongle.
    ''' Clearing theApp afterwards makes DocNONE_ItemUpdate return 0.
    ''' </summary>
    Function DisconnectFromSW() As Boolean Implements SWPublished.ISwAddin.DisconnectFromSW
        Dim success As Boolean

        success = theApp.RemoveMenu(swDocumentTypes_e.swDocNONE, menuName, "")
        success = theApp.RemoveMenu(swDocumentTypes_e.swDocPART, menuName, "")
        success = theApp.RemoveMenu(swDocumentTypes_e.swDocASSEMBLY, menuName, "")
        success = theApp.RemoveMenu(swDocumentTypes_e.swDocDRAWING, menuName, "")
        success = theApp.RemoveToolbar2(iCookie, iDrwToolBarID)
        'Die Lizenz wieder freigeben.
        If prefLicenceType = prefstrLicMode_Floating Then status = haspSession.Logout()
        theApp = Nothing

        Return True
    End Function

    Public Sub anHelp()
        trcMsg("hh.exe " & prefHomePath & "\doc\manual.chm")
        ' The manual path is wrapped in quotes so a home folder containing spaces reaches hh.exe
        ' as one argument.
        Shell("hh.exe """ & prefHomePath & "\doc\manual.chm""", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' In floating mode, each guarded command logs out and logs in again before it acts. A seat
    ''' must still be free, or the command stops with a message. Here the licence check comes before
    ''' the general-tolerance check, and the whole body is in a Try whose exceptions are only
    ''' traced.
    ''' </summary>
    Public Sub anCreate()
        'Als erstes Allgemeintoleranzen prüfen.
        '--------------------------------------
        Try
            If prefLicenceType = prefstrLicMode_Floating Then
                status = haspSession.Logout()
                If (HaspStatus.StatusOk <> status) Then trcMsg("Logout in anAuto funktionierte nicht.")

                ' Login to Hasp
                status = haspSession.Login(vendorCode)

                ' Check if we are logged in
                If (HaspStatus.StatusOk <> status) Then
                    trcMsg("USB-Key Fehler aufgetreten.")
                    If (status = HaspStatus.TooManyUsers) Then
                        trcMsg("Fehler: Too many Users")
                        MessageBox.Show("Too many users", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                         MessageBoxIcon.Error)
                    ElseIf (status = HaspStatus.HaspNotFound) Then
                        trcMsg("Fehler: USB-Key nicht vorhanden oder zuviele User")
                        MessageBox.Show("USB-Key not found", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                         MessageBoxIcon.Error)
                    End If
                    Exit Sub
                End If
            End If
            trcMsg("in ancreate ")
            ' Only a True result from gen_tol_check lets the command continue; every other result
            ' returns without opening the dialog.
            Select Case gen_tol_check()
                Case True
                Case Else
                    Exit Sub
            End Select
            trcMsg(" ... vor checkBlockDefsAndInsert")
            ' Makes sure the flag block definitions are in the active drawing before the insert
            ' property manager opens on it.
            checkBlockDefsAndInsert(theApp.ActiveDoc)
            trcMsg(" ... nach checkBlockDefsAndInsert")
            pmpInsert.oDoc = theApp.ActiveDoc
            pmpInsert.show(False)
        Catch ex As Exception
            trcMsg(ex.Message & " in ancreate.")
        End Try
    End Sub
    ''' <summary>
    ''' Runs the general-tolerance check before the licence re-login, the reverse of anCreate. It
    ''' opens the same property manager with show(True) instead of show(False).
    ''' </summary>
    Public Sub anInsert()

        Select Case gen_tol_check()
            Case False
                Exit Sub
        End Select
        If prefLicenceType = prefstrLicMode_Floating Then
            status = haspSession.Logout()
            If (HaspStatus.StatusOk <> status) Then trcMsg("Logout in anreport funktionierte nicht.")

            ' Login to Hasp
            status = haspSession.Login(vendorCode)

            ' Check if we are logged in
            If (HaspStatus.StatusOk <> status) Then
                trcMsg("USB-Key Fehler aufgetreten.")
                If (status = HaspStatus.TooManyUsers) Then
                    trcMsg("Fehler: Too many Users")
                    MessageBox.Show("Too many users", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                ElseIf (status = HaspStatus.HaspNotFound) Then
                    trcMsg("Fehler: USB-Key nicht vorhanden oder zuviele User")
                    MessageBox.Show("USB-Key not found", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                End If
                Exit Sub
            End If
        End If

        checkBlockDefsAndInsert(theApp.ActiveDoc)
        pmpInsert.oDoc = theApp.ActiveDoc
        pmpInsert.show(True)
    End Sub
    Public Sub anAuto()
        'Als erstes Allgemeintoleranzen prüfen.
        '--------------------------------------

        Select Case gen_tol_check()
            Case False

                Exit Sub
        End Select
        If prefLicenceType = prefstrLicMode_Floating Then
            status = haspSession.Logout()
            If (HaspStatus.StatusOk <> status) Then trcMsg("Logout in anreport funktionierte nicht.")

            ' Login to Hasp
            status = haspSession.Login(vendorCode)

            ' Check if we are logged in
            If (HaspStatus.StatusOk <> status) Then
                trcMsg("USB-Key Fehler aufgetreten.")
                If (status = HaspStatus.TooManyUsers) Then
                    trcMsg("Fehler: Too many Users")
                    MessageBox.Show("Too many users", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                ElseIf (status = HaspStatus.HaspNotFound) Then
                    trcMsg("Fehler: USB-Key nicht vorhanden oder zuviele User")
                    MessageBox.Show("USB-Key not found", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                End If
                Exit Sub
            End If
        End If
        ' Shows the wait cursor before block definitions are checked and the automatic-placement
        ' manager opens, since that work can take a while.
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        checkBlockDefsAndInsert(theApp.ActiveDoc)
        pmpAuto.oDoc = theApp.ActiveDoc
        pmpAuto.show()
    End Sub



    ''' <summary>
    ''' Checks only the floating licence, with no general-tolerance check, and then opens the flag
    ''' list modally.
    ''' </summary>
    Public Sub anFlags()
        Dim flagList As frmFlagList
        If prefLicenceType = prefstrLicMode_Floating Then
            status = haspSession.Logout()
            If (HaspStatus.StatusOk <> status) Then trcMsg("Logout in anreport funktionierte nicht.")

            ' Login to Hasp
            status = haspSession.Login(vendorCode)

            ' Check if we are logged in
            If (HaspStatus.StatusOk <> status) Then
                trcMsg("USB-Key Fehler aufgetreten.")
                If (status = HaspStatus.TooManyUsers) Then
                    trcMsg("Fehler: Too many Users")
                    MessageBox.Show("Too many users", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                ElseIf (status = HaspStatus.HaspNotFound) Then
                    trcMsg("Fehler: USB-Key nicht vorhanden oder zuviele User")
                    MessageBox.Show("USB-Key not found", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                End If
                Exit Sub
            End If
        End If
        flagList = New frmFlagList
        flagList.showModal()
    End Sub

    Public Sub anOptions()
        Dim frmPref As frmPrefs
        frmPref = New frmPrefs
        frmPref.showModal()
    End Sub
    ''' <summary>
    ''' No licence or tolerance check is done here. The "end" trace is written only on the error
    ''' path, because the normal path leaves with Exit Sub first.
    ''' </summary>
    Public Sub anDelete()
        On Error GoTo err
        trcMsg("anDelete() begin")
        pmpDelete.oDoc = theApp.ActiveDoc
        pmpDelete.show()
        Exit Sub
err:
        errMsg(Err, "modTools", "anDelete")
        trcMsg("anDelete() end")
    End Sub

    ''' <summary>
    ''' After a Yes, each of the three flag types is moved from its old block name to its current
    ''' one by changeBlockDefinition. A No returns before anything changes.
    ''' </summary>
    Public Sub anUpdateBlocks()
        Dim result As MsgBoxResult

        On Error GoTo err
        trcMsg("anUpdateBlocks() begin")

        result = MsgBox(lstrMBAllePruefmarkenLoeschen, MsgBoxStyle.YesNo, "TORDATOR")
        If result = MsgBoxResult.No Then Exit Sub

        checkBlockDefsAndInsert(theApp.ActiveDoc)
        changeBlockDefinition(prefFlagA.oldBlockName, prefFlagA.name)
        changeBlockDefinition(prefFlagB.oldBlockName, prefFlagB.name)
        changeBlockDefinition(prefFlagC.oldBlockName, prefFlagC.name)

        trcMsg("anUpdateBlocks() end")
        Exit Sub
err:
        errMsg(Err, "modTools", "anUpdateBlocks")
        trcMsg("anUpdateBlocks() end")
    End Sub

    ''' <summary>
    ''' Finds the first block definition whose file name, after the last backslash, matches the old
    ''' name plus ".sldblk" ignoring case. For example, "C:\blk\FlagA.SLDBLK" matches "flaga". Each
    ''' instance is replaced by a new-named flag at the same position and angle with the same count,
    ''' and then the loop stops.
    ''' </summary>
    Private Sub changeBlockDefinition(ByRef oldBlockName As String, ByRef newBlockName As String)
        Dim sketchBlockDefs As Object
        Dim block As LanroLio.SketchBlockDefinition
        Dim oInstance As LanroLio.SketchBlockInstance
        Dim objTmp As Object
        Dim oNote As LanroLio.Note
        Dim objNotes As Object
        Dim objPos As Object
        Dim i As Short
        Dim k As Short
        Dim x As Double
        Dim y As Double
        Dim angle As Double
        Dim xTmp As Double
        Dim yTmp As Double
        Dim angleTmp As Double
        Dim countTmp As String
        Dim propertyTmp As String

        sketchBlockDefs = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
        If IsNothing(sketchBlockDefs) Then Exit Sub
        For i = 0 To UBound(sketchBlockDefs)
            block = sketchBlockDefs(i)
            If LCase(Mid(block.FileName, InStrRev(block.FileName, "\") + 1)) = LCase(oldBlockName & ".sldblk") Then
                'Alte Blöcke alle löschen.
                objTmp = block.GetInstances
                ' A matching definition with no instances ends the whole method, not just this
                ' branch.
                If IsNothing(objTmp) Then Exit Sub
                For k = 0 To UBound(objTmp)
                    oInstance = objTmp(k)
                    x = oInstance.InstancePosition.ArrayData(0)
                    y = oInstance.InstancePosition.ArrayData(1)
                    angle = oInstance.Angle
                    countTmp = oInstance.GetAttributeValue("count")
                    objNotes = block.GetNotes
                    ' The note position and angle come from the definition's first note. They are
                    ' the same for every instance, and they are passed to copyDiagFlag so the new
                    ' flag's label lands where the old one was.
                    oNote = objNotes(0)
                    objPos = oNote.GetAnnotation().GetPosition
                    xTmp = objPos(0)
                    yTmp = objPos(1)
                    angleTmp = oNote.Angle
                    ' Clearing the selection first means DeleteSelection removes only this
                    ' instance and nothing the user had selected.
                    theApp.ActiveDoc.ClearSelection2(True)
                    oInstance.Select(True, Nothing)
                    theApp.ActiveDoc.DeleteSelection(False)
                    copyDiagFlag(newBlockName, x, y, angle, countTmp, countTmp, xTmp, yTmp, angleTmp)
                    propertyTmp = GetProp(theApp.ActiveDoc, countTmp)
                    ' The document property keyed by the flag's count gets "|" and the count
                    ' appended. For example, count "7" with value "7|D1" becomes "7|D1|7".
                    Call setProp(theApp.ActiveDoc, countTmp, propertyTmp & "|" & countTmp)
                Next k
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' For each selected block instance (selection indices start at 1), it reads the document
    ''' property named by the instance's "count" attribute. It shows the dimension name in frmDim
    ''' and then selects the matching display dimension in the drawing.
    ''' </summary>
    Public Sub anShowDim()
        Dim frmDim1 As frmDim
        Dim i As Short
        Dim propertyTmp As String
        Dim value() As String
        Dim tool As String
        Dim view As String
        Dim config As String
        Dim oActSketchBlock As LanroLio.SketchBlockInstance
        Dim objDispDim As LanroLio.DisplayDimension
        Dim oSelectData As LanroLio.SelectData
        Dim oSelMgr As LanroLio.SelectionMgr

        On Error GoTo err

        trcMsg("anShowDim() begin")
        oSelMgr = theApp.ActiveDoc.SelectionManager
        frmDim1 = New frmDim
        For i = 1 To oSelMgr.GetSelectedObjectCount
            If oSelMgr.GetSelectedObjectType2(i) = swSelectType_e.swSelSUBSKETCHINST Then
                oActSketchBlock = oSelMgr.GetSelectedObject5(i)

                propertyTmp = GetProp(theApp.ActiveDoc, oActSketchBlock.GetAttributeValue("count"))
                'Wenn ein Prüfmerkmal auf mehreren Positionen eingefügt wird, müssen die daumerischen Einträge gesplittet werden.
                value = Split(propertyTmp, "|")
                If UBound(value) >= 4 Then
                    view = value(4)
                Else
                    view = ""
                End If
                trcMsg("Ansicht: " & view)

                ' The tool option is shown and saved only when the drawing's TORDATOR_GenTol
                ' property starts with "DIN ISO 16901", checked on its first 13 characters.
                If Left(theApp.ActiveDoc.GetCustomInfoValue("", "TORDATOR_GenTol"), 13) = "DIN ISO 16901" Then
                    tool = "A"
                    If UBound(value) >= 2 Then tool = value(2)
                    trcMsg("tool: " & tool)
                    If UBound(value) >= 3 Then
                        config = value(3)
                    Else
                        config = ""
                    End If
                    trcMsg("Konfiguration: " & config)
                    frmDim1.cbTool.Visible = True
                    frmDim1.lblName.Text = value(1)
                    trcMsg("dim: " & value(1))
                    If tool = "A" Then
                        frmDim1.cbTool.CheckState = CheckState.Unchecked
                    Else
                        frmDim1.cbTool.CheckState = CheckState.Checked
                    End If
                    frmDim1.ShowDialog()
                    If frmDim1.bSave = True Then
                        If frmDim1.cbTool.CheckState = CheckState.Unchecked Then
                            tool = "A"
                        Else
                            tool = "B"
                        End If
                        ' On save, the property is rebuilt with six fields. The tool is set by the
                        ' checkbox (unchecked gives "A", checked gives "B"), and the sixth field
                        ' comes from the instance's "pos" attribute.
                        setProp(theApp.ActiveDoc, oActSketchBlock.GetAttributeValue("count"), _
                            value(0) & "|" & value(1) & "|" & tool & "|" & config & "|" & view & "|" & _
                            oActSketchBlock.GetAttributeValue("pos") _
                            )
                    End If
                Else
                    frmDim1.cbTool.Visible = False
                    frmDim1.lblName.Text = value(1)
                    frmDim1.ShowDialog()
                End If
                ' The display dimension is looked up by name and view. If one is found, Select3
                ' with False replaces the current selection with it.
                objDispDim = getDispDim(theApp.ActiveDoc, value(1), view)

                oSelMgr = theApp.ActiveDoc.SelectionManager
                oSelectData = oSelMgr.CreateSelectData
                If Not (objDispDim Is Nothing) Then
                    objDispDim.GetAnnotation.Select3(False, oSelectData)
                End If
            End If
        Next
        trcMsg("anShowDim() end")
        Exit Sub
err:
        errMsg(Err, "modTools", "anShowDim")
        trcMsg("anShowDim() end")
    End Sub


    Public Sub anEnum()
        reNumber()

    End Sub
    ''' <summary>
    ''' After the tolerance and licence checks, both report managers get the active document. Only
    ''' the exact value "word" selects the Word report; any other value opens the Excel report.
    ''' </summary>
    Public Sub anReport()
        'Als erstes Allgemeintoleranzen prüfen.
        '--------------------------------------
        Select Case gen_tol_check()
            Case False
                Exit Sub
        End Select

        If prefLicenceType = prefstrLicMode_Floating Then
            status = haspSession.Logout()
            If (HaspStatus.StatusOk <> status) Then trcMsg("Logout in anreport funktionierte nicht.")

            ' Login to Hasp
            status = haspSession.Login(vendorCode)

            ' Check if we are logged in
            If (HaspStatus.StatusOk <> status) Then
                trcMsg("USB-Key Fehler aufgetreten.")
                If (status = HaspStatus.TooManyUsers) Then
                    trcMsg("Fehler: Too many Users")
                    MessageBox.Show("Too many users", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                ElseIf (status = HaspStatus.HaspNotFound) Then
                    trcMsg("Fehler: USB-Key nicht vorhanden oder zuviele User")
                    MessageBox.Show("USB-Key not found", "Error TORDATOR 2010", MessageBoxButtons.OK, _
                     MessageBoxIcon.Error)
                End If
                Exit Sub
            End If
        End If
        pmpReport.oDoc = theApp.ActiveDoc
        pmpReportExcel.oDoc = theApp.ActiveDoc

        If prefReportFileType = "word" Then pmpReport.show() Else pmpReportExcel.show()
    End Sub

    ''' <summary>
    ''' Flips the A visibility state and applies it both to the A layer and, through setVisible, to
    ''' blocks named after flag A. The two therefore stay in step with the toolbar toggle.
    ''' </summary>
    Public Sub anHideA()
        Dim layerMgr As LanroLio.LayerMgr
        Dim layerTmp As LanroLio.Layer

        hideFlagsA = Not hideFlagsA
        layerMgr = theApp.ActiveDoc.GetLayerManager
        layerTmp = layerMgr.GetLayer(prefFlagA.layer)
        layerTmp.Visible = hideFlagsA
        setVisible(prefFlagA.name, hideFlagsA)
    End Sub
    Public Sub anHideB()
        Dim layerMgr As LanroLio.LayerMgr
        Dim layerTmp As LanroLio.Layer

        hideFlagsB = Not hideFlagsB
        layerMgr = theApp.ActiveDoc.GetLayerManager
        layerTmp = layerMgr.GetLayer(prefFlagB.layer)
        layerTmp.Visible = hideFlagsB
        setVisible(prefFlagB.name, hideFlagsB)
    End Sub
    Public Sub anHideX()
        Dim layerMgr As LanroLio.LayerMgr
        Dim layerTmp As LanroLio.Layer

        hideFlagsX = Not hideFlagsX
        layerMgr = theApp.ActiveDoc.GetLayerManager
        ' Other flags use the user layer from the preferences and the fixed block group name
        ' "Sonstige" instead of a flag definition.
        layerTmp = layerMgr.GetLayer(prefUserLayerName)
        layerTmp.Visible = hideFlagsX
        setVisible("Sonstige", hideFlagsX)
    End Sub
    Public Sub anSetGenTol()
        Dim fort As frmGenTol
        fort = New frmGenTol
        fort.ShowDialog()
    End Sub

    Public Sub anInfo()
        Dim frmWelcome As frmInfo
        frmWelcome = New frmInfo
        frmWelcome.ShowDialog()
    End Sub
    Public Sub anSupport()
        Dim frmMailSupport As frm_mail_support
        frmMailSupport = New frm_mail_support
        frmMailSupport.ShowDialog()
    End Sub

    'Freigabe der Menüpunkte: 1 (aktiv) bei offener Zeichnung, sonst 0 (grau).
    Public Function DocNONE_ItemUpdate() As Integer
        ' Returns 0 while theApp is Nothing, so the items stay grey before connect and after
        ' disconnect. Any active document that is not a drawing, or no document at all, also gives
        ' 0.
        If theApp Is Nothing Then Return 0
        If TypeOf theApp.ActiveDoc Is DrawingDoc Then Return 1
        Return 0
    End Function

    'Text für die Meldung "Kein gültiger Lizenzcode": nur ein Verweis aus Produkt und Seriennummer, kein Lizenzcode.
    Private Function checkCode(ByVal sCode As String, ByVal sProduct As String, ByVal sSerial As String) As String
        ' With serial "1020", ConnectToSW passes "1A2A", and the message reference becomes
        ' "REPT-1A2A".
        Return sProduct & "-" & sSerial
    End Function

End Class
