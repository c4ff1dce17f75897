''' <summary>
''' Collects the folder and base name of a QDAS .dfd file. Load copies the stored values into the
''' text boxes, and the browse button replaces the folder with a dialog choice. The check box either
''' takes the name from the active document's title and locks the box, or unlocks it. The confirm
''' button validates both values, writes them to shared variables and to the QDAS section of
''' prefIniFile, and then disposes the form.
''' </summary>
Public Class frmQDAS

    Private Sub frmQDAS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        btn_dir_qdas.Text = lstrSearch_Dir
        lbl_qdas_dir.Text = My.Resources.QDAS_Directory
        txt_qdas_dir.Text = pref_QDAS_Dir
        txt_qdas_name.Text = pref_QDAS_name


    End Sub


    Private Sub btn_dir_qdas_Click_1(sender As System.Object, e As System.EventArgs) Handles btn_dir_qdas.Click

        Dim fdlg As New FolderBrowserDialog
        Dim PathName As String
        Dim msg As String
        ' Only the exact value English gives the English prompt; any other value gives German, the
        ' reverse of the check in the preferences form.
        If prefLang = "English" Then
            msg = ("Please choose a directory")
        Else
            msg = ("Bitte wählen Sie einen Ordner aus")
        End If

        fdlg.Description = msg
        fdlg.ShowNewFolderButton = True
        fdlg.ShowDialog(Me)
        fdlg.RootFolder = Environment.SpecialFolder.Desktop
        PathName = fdlg.SelectedPath
        ' SelectedPath stays empty when the dialog is cancelled, so the directory box keeps its
        ' text.
        If PathName = "" Then
        Else

            txt_qdas_dir.Text = PathName
        End If


    End Sub

    ''' <summary>
    ''' The name is taken from the active document's title. With no document open, the name in
    ''' the box stays.
    ''' </summary>
    Private Sub qdas_file_name_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles qdas_file_name.CheckedChanged
        Dim stItemArray() As String
        Dim stName As String
        Dim swModel As LanroLio.ModelDoc2

        swModel = theApp.ActiveDoc


        If qdas_file_name.Checked = True Then
            txt_qdas_name.Enabled = False
            If swModel Is Nothing Then Exit Sub
            ' get file name
            stName = swModel.GetTitle
            ' remove version information
            stItemArray = Split(stName, "-")
            ' Keeps the text before the first hyphen: Part-A-02 gives Part, and a title without a
            ' hyphen is kept whole.
            txt_qdas_name.Text = stItemArray(0)

        Else

            txt_qdas_name.Enabled = True

        End If


    End Sub

    Private Sub btn_qdas_path_Click(sender As System.Object, e As System.EventArgs) Handles btn_qdas_path.Click
        ' Hidden first so an earlier error does not linger after a valid retry.
        lbl_error.Visible = False
        If txt_qdas_dir.Text = "" Then
            lbl_error.Visible = True
            lbl_error.Text = My.Resources.QDAS_lbl_error_no_dir


        Else
            pref_QDAS_Dir = txt_qdas_dir.Text
            If txt_qdas_name.Text = "" And qdas_file_name.Checked = False Then
                lbl_error.Visible = True
                lbl_error.Text = My.Resources.QDAS_lbl_error_no_filename

            Else

                pref_QDAS_name = txt_qdas_name.Text
                If qdas_file_name.Checked = True Then

                    qdas_chbx_filename = True
                    WritePrivateProfileString("QDAS", "qdas_chbx_filename", "true", prefIniFile)
                Else
                    qdas_chbx_filename = False
                    WritePrivateProfileString("QDAS", "qdas_chbx_filename", "false", prefIniFile)


                End If


                ' A directory D:\Data and the name Part give D:\Data\Part.dfd.
                qdas_file_path = pref_QDAS_Dir & "\" & pref_QDAS_name & ".dfd"
                WritePrivateProfileString("QDAS", "qdas_file_path", qdas_file_path, prefIniFile)
                ' Reached only after both checks pass, so any error leaves the form open for
                ' correction.
                Me.Dispose(True)

            End If

        End If


    End Sub

End Class
