' Shows a version box that closes as soon as the user clicks any of its parts, leaves its text
' field or switches away from it. Loading the box sets the displayed version and also assigns
' curr_version, which is declared outside this form, so that value is set once the box has been
' loaded.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmInfo
    Inherits System.Windows.Forms.Form
    Private Sub Label1_Click()
        Me.Close()
    End Sub
    Private Sub Command1_Click()
        Me.Close()
    End Sub
    Private Sub frmInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Switching to another window closes the box instead of leaving it behind. A box that is no
    ''' longer shown is not closed again (its handle is destroyed after closing, which raises LostFocus).
    ''' </summary>
    Private Sub frmInfo_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.LostFocus
        If Me.Visible Then Me.Close()
    End Sub
    Private Sub Image1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image1.Click
        Me.Close()
    End Sub
    Private Sub Image2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image2.Click
        Me.Close()
    End Sub
    Private Sub Text1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Leaving the text field counts as dismissing the box, just like a click.
    ''' </summary>
    Private Sub Text1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Leave
        Me.Close()
    End Sub
    Private Sub lblTordatorMajorVersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblTordatorMajorVersion.Click
        Me.Close()
    End Sub
    Private Sub frmInfo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The version strings are fixed literals in this form.
        version.Text = "SP3.4"
        ' curr_version gets the number without the SP prefix shown in the label.
        curr_version = "3.4"
        lblTordatorMajorVersion.Text = "TORDATOR 2010"
    End Sub
End Class
