Option Strict Off
Option Explicit On
''' <summary>
''' Zeigt die Warnungen zum Bericht (Text1) an.
''' </summary>
Friend Class frmText
	Inherits System.Windows.Forms.Form

	Private Sub frmText_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = lstrfrmText
	End Sub
End Class
