' Lets the user pick a general tolerance class and stores it both as the active document's
' TORDATOR_GenTol property and as the INI default. Load fills the list and preselects a value, and
' OK writes the chosen text to both places and closes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmGenTol
	Inherits System.Windows.Forms.Form
    Private Sub frmGenTol_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Label1.Text = modNLS.lstrLBGenTol
        CancelButton_Renamed.Text = modNLS.lstrLBButtn_Cancel

        Combo1.Items.Add("DIN ISO 2768-1 f")
        Combo1.Items.Add("DIN ISO 2768-1 m")
        Combo1.Items.Add("DIN ISO 2768-1 c")
        Combo1.Items.Add("DIN ISO 2768-1 v")
        If prefTolTable <> "" Then
            Combo1.Items.Add("DIN ISO 16901 130")
            Combo1.Items.Add("DIN ISO 16901 140")
            Combo1.Items.Add("DIN ISO 16901 150")
            Combo1.Items.Add("DIN ISO 16901 160")
        End If
        ' With a user tolerance table, its entries are added and the INI value is not read; class
        ' m is preselected instead.
        If prefUserTolTable <> "" Then
            user1TolTab.setCombo(Combo1)
            Combo1.Text = "DIN ISO 2768-1 m"
        Else
            Combo1.Text = getString("General", "GenTolerance", "DIN ISO 2768-1 m", prefIniFile)
        End If

        Dim swModel As LanroLio.ModelDoc2

        swModel = theApp.ActiveDoc
        ' This runs last so that a non-empty document value wins over the earlier preselection;
        ' any error, such as no open document, keeps the earlier choice.
        On Error GoTo nocustom
        If theApp.ActiveDoc.GetCustomInfoValue("", "TORDATOR_GenTol") <> "" Then
            Combo1.Text = swModel.GetCustomInfoValue("", "TORDATOR_GenTol")
        End If
nocustom:
        On Error GoTo 0
    End Sub
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim retval As Integer

        On Error GoTo nocustom
        Dim swModel As LanroLio.ModelDoc2
        swModel = theApp.ActiveDoc
        swModel.AddCustomInfo3("", "TORDATOR_GenTol", SwConst.swCustomInfoType_e.swCustomInfoText, Combo1.Text)
        swModel.CustomInfo2("", "TORDATOR_GenTol") = Combo1.Text
nocustom:
        On Error GoTo 0
        ' This is reached even when the document write fails, so the INI default is still updated.
        retval = WritePrivateProfileString("General", "GenTolerance", Combo1.Text, prefIniFile)

        Me.Close()
    End Sub
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub
End Class
