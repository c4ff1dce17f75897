''' <summary>
''' A support dialog that fills its text label in German or English depending on prefLang. Two link
''' labels hand a mailto address or a remote-support download page to the shell. The close button
''' and the OK/Cancel handlers each end the dialog.
''' </summary>
Public Class frm_mail_support

    'OK button event handler
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    'Cancel button event handler
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frm_mail_support_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only the exact string "German" selects German, so any other value, including an empty
        ' one, falls through to English.
        If prefLang = "German" Then
            lbl_Mail_Text.Text = "Bei Support-Anfragen senden Sie uns bitte eine Mail mit der Angabe von" & vbNewLine & "der SolidWorks-Version mit ServicePack. " & vbNewLine & "Senden Sie außerdem den erstellten Bericht mit der entsprechenden Vorlage " & vbNewLine & " zu falls Sie damit Probleme haben." & vbNewLine & vbNewLine & "Wenn nötig können Sie Deskshare von dem unten angegeben Link " & vbNewLine & "nach einer kurzen Absprache mit uns herunterladen."
        Else
            lbl_Mail_Text.Text = "Please send us an email when you need support. Add please the used" & vbNewLine & "SolidWorks version with the servicepack number as information in the mail." & vbNewLine & "Furthermore send us the created report and the template  " & vbNewLine & "of it when your question concern your report." & vbNewLine & vbNewLine & "If necessary you can download Deskshare from the link below after a agreement with us." & vbNewLine
        End If
    End Sub


    ''' <summary>
    ''' Closes without assigning a DialogResult here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub llbl_email_support_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbl_email_support.LinkClicked
        ' The shell hands the mailto URI to the default mail client, with the recipient prefilled.
        Process.Start("mailto:support@vendor.example")
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the page in the default browser through shell execution.
        Process.Start("http://www.deskshare.net/en/support/startclient.aspx")
    End Sub
End Class
