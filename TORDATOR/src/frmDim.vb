' Dialog that records in bSave whether the user confirmed with OK or left with Cancel.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmDim
	Inherits System.Windows.Forms.Form
	
	Public bSave As Boolean
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		
		bSave = False
		' Hiding rather than closing keeps the form alive, so the caller can still read bSave
		' afterwards.
		Me.Hide()
		
	End Sub
	
	Private Sub frmDim_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Text = lstrfrmDim
		CancelButton_Renamed.Text = lstrLBButtn_Cancel
		cbTool.Text = lstrLBcb_Tool
		
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		
		bSave = True
		Me.Hide()
		
	End Sub
End Class
