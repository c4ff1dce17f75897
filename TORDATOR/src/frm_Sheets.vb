' Lets the user choose report sheets. Loading builds one check box per name in vSheetNames. The
' report button then puts the count of checked boxes in Value_Report_Tiffs and copies their names,
' in box order, back into vSheetNames.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frm_Sheets
	Inherits System.Windows.Forms.Form
	
	Private Sub cmd_crReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_crReport.Click
		
		Dim LI As Short
		Dim i, h As Object
		' With no box checked at all, no pictures are used.
		If Not Controls.OfType(Of System.Windows.Forms.CheckBox)().Any(Function(c) c.Checked) Then
			prefPicture = False
		Else
			For i = 0 To Check1.UBound
				If Check1.Item(i).CheckState = System.Windows.Forms.CheckState.Checked Then
					LI = LI + 1
					Value_Report_Tiffs = LI
				End If
			Next 
			
			' ReDim to the count gives count+1 slots, so with 3 checked boxes indices 0 to 3 exist
			' and the last stays empty.
			ReDim vSheetNames_for_Print(Value_Report_Tiffs)
			LI = 0
			For h = 0 To Check1.UBound
				If Check1.Item(h).CheckState = System.Windows.Forms.CheckState.Checked Then
					
					vSheetNames_for_Print(LI) = Check1.Item(h).Text
					LI = LI + 1
				End If
			Next 
			vSheetNames = vSheetNames_for_Print
		End If
		Me.Close()
	End Sub
	
	Private Sub frm_Sheets_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim I As Short
		Dim yMust As Short
		Dim xMust As Short
		
		xMust = 1080
		yMust = 720
		Dim Bfrm As Object
		For I = 0 To UBound(vSheetNames)
			On Error Resume Next
			' Errors are ignored from here on, so a failing load still lets the remaining property
			' sets run.
			Check1.Load(I)
			Check1.Item(I).Left = VB6.TwipsToPixelsX(xMust)
			' Boxes are spaced 450 twips apart, starting 720 twips from the top.
			Check1.Item(I).Top = VB6.TwipsToPixelsY(yMust + 450 * I)
			Check1.Item(I).Text = vSheetNames(I)
			
			Check1.Item(I).Visible = True
		Next 
		
		lbl_frmSheets.Text = lstrLBfrm_Sheets
		cmd_crReport.Text = lstrTTBerichtErzeugen
		' The form grows with the number of sheets, so the last box stays above the button.
		Me.Height = VB6.TwipsToPixelsY(System.Math.Max(yMust + 3750, yMust + 450 * UBound(vSheetNames) + 1800))
		' With six sheets (UBound 5), the height is max(4470, 4770) = 4770 twips, and the button
		' sits 900 twips above that bottom edge.
		cmd_crReport.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) - 900)
		
		VB6.ShowForm(Me, Bfrm, Nothing)
	End Sub
	
End Class
