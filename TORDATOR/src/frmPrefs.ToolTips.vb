' Hover tips and input checks for the preferences form. Each MouseHover handler converts the
' pointer position into the hovered control's client coordinates and passes a resource string to
' Tooltip_Text, which sets ToolTip1.OwnerDraw and shows the tip. When that flag is on,
' Tooltip_PopUp fixes the tip size and ToolTip_Draw paints the background, border, an image and
' the text; otherwise the ToolTip draws itself. The TextChanged handlers empty offset boxes whose
' text is not numeric. The Excel row box also rejects values below 1, with a message in German or
' English.
Option Strict Off
Option Explicit On
Partial Friend Class frmPrefs
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members declared with Dim in a Structure are Public, and all eight are 32-bit Integers.
    ''' </summary>
    Private Structure BrowseInfo
        Dim hwndOwner As Integer
        Dim pIDLRoot As Integer
        Dim pszDisplayName As Integer
        Dim lpszTitle As Integer
        Dim ulFlags As Integer
        Dim lpfnCallback As Integer
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' WinForms raises this only while ToolTip1.OwnerDraw is True, which Tooltip_Text sets only for
    ''' the two Excel position fields. The steps paint background, border, image and then text, so
    ''' each later step draws over the earlier ones.
    ''' </summary>
    Sub ToolTip_Draw(ByVal sender As Object, ByVal e As DrawToolTipEventArgs) Handles ToolTip1.Draw

        ' The PictureBox is never added to any control collection; it only carries the image
        ' handed to DrawImage.
        Dim pBox As New PictureBox
        ' Top-left corner of the image, 3 px in and 100 px down. Tooltip_PopUp makes the tip 210
        ' px tall, so 110 px remain below this point for the image.
        Dim Point As New PointF(3, 100)
        e.DrawBackground()
        e.DrawBorder()
        pBox.Image = My.Resources.excel_offset
        pBox.Dock = DockStyle.Top
        Dim str As StringFormat = New StringFormat()
        e.Graphics.DrawImage(pBox.Image, Point)
        ' The text starts at the top of the tip's bounds and wraps within the 300 px width; text
        ' that wraps past 100 px runs into the image.
        e.DrawText(TextFormatFlags.WordBreak Or TextFormatFlags.LeftAndRightPadding)
    End Sub

    Sub Tooltip_PopUp(ByVal sender As Object, ByVal e As PopupEventArgs) Handles ToolTip1.Popup
        ' Only owner-drawn tips get the fixed size; other tips keep the size the ToolTip measures
        ' from their text. The flag read here is the one Tooltip_Text set just before Show.
        If ToolTip1.OwnerDraw = True Then

            e.ToolTipSize = New System.Drawing.Size(300, 210)

        End If

    End Sub


    Private Sub txt_xOFF_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_xOFF.TextChanged
        ' Any non-numeric content empties the whole box, so typing 12a leaves it blank rather than
        ' 12.
        If Not IsNumeric(txt_xOFF.Text) Then
            txt_xOFF.Text = ""
        End If
    End Sub

    Private Sub txt_xOFF_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_xOFF.MouseHover
        ' MouseHover fires once the pointer rests on the control. Control.MousePosition is in
        ' screen coordinates, and PointToClient turns it into the control's client coordinates
        ' that Tooltip_Text expects.
        Tooltip_Text(My.Resources.FormPref_txt_xOFF, txt_xOFF, txt_xOFF.PointToClient(Control.MousePosition))
    End Sub


    Private Sub txt_yOff_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_yOff.TextChanged
        ' Same rule as the X offset box: non-numeric text clears the box entirely.
        If Not IsNumeric(txt_yOff.Text) Then
            txt_yOff.Text = ""
        End If
    End Sub
    Private Sub txt_yOFF_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_yOff.MouseHover
        Tooltip_Text(My.Resources.FormPref_txt_yOFF, txt_yOff, txt_yOff.PointToClient(Control.MousePosition))
    End Sub
    ''' <summary>
    ''' Each hover handler from here on follows the same pattern and differs only in the resource
    ''' text and the control.
    ''' </summary>
    Private Sub cmb_lang_onHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_lang.MouseHover
        Tooltip_Text(My.Resources.FormPref_Language, cmb_lang, cmb_lang.PointToClient(Control.MousePosition))
    End Sub

    ''' <summary>
    ''' pt must be in the client coordinates of window. The tip appears 50 px right of and 1 px
    ''' below the pointer so the cursor does not cover it, and it closes after 2000 ms. OwnerDraw
    ''' is set for each tip and stays so while it is shown, because Draw comes when the tip
    ''' paints, after Show has returned.
    ''' </summary>
    Private Sub Tooltip_Text(ByVal text As String, ByVal window As IWin32Window, ByVal pt As Point, Optional ByVal ownerDraw As Boolean = False)

        ' Set before Show because Tooltip_PopUp reads this flag when the tip opens to decide its
        ' size. Every call resets it, so a plain tip shown after an owner-drawn one draws
        ' normally.
        ToolTip1.OwnerDraw = ownerDraw
        ' With the pointer at client point (10, 5), the tip opens at (60, 6) relative to the
        ' window.
        ToolTip1.Show(text, window, pt.X + 50, pt.Y + 1, 2000)
    End Sub

    Private Sub txtLicenceCode_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLicenceCode.MouseHover
        Tooltip_Text(My.Resources.FormPref_Serialnumber, txtLicenceCode, txtLicenceCode.PointToClient(Control.MousePosition))
    End Sub

    Private Sub txtDataDir_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDataDir.MouseHover

        Tooltip_Text(My.Resources.FormPref_TemplateDir, txtDataDir, txtDataDir.PointToClient(Control.MousePosition))
    End Sub
    Private Sub txtLogFileName_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogFileName.MouseHover
        Tooltip_Text(My.Resources.FormPref_Prot_File, txtLogFileName, txtLogFileName.PointToClient(Control.MousePosition))
    End Sub

    Private Sub activeUserTolTable_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeUserTolTable.MouseHover
        Tooltip_Text(My.Resources.FormPref_Custom_CSV, activeUserTolTable, activeUserTolTable.PointToClient(Control.MousePosition))

    End Sub
    Private Sub activeTolTable_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeTolTable.MouseHover
        Tooltip_Text(My.Resources.FormPref_Active_Tol, activeTolTable, activeTolTable.PointToClient(Control.MousePosition))

    End Sub
    Private Sub txtDefLabel_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefLabel.MouseHover
        Tooltip_Text(My.Resources.FormPref_Def_Flag, txtDefLabel, txtDefLabel.PointToClient(Control.MousePosition))
    End Sub
    Private Sub optDuplicateFlags_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDuplicateFlags.MouseHover
        ' Shares the FormPref_Def_Flag text with txtDefLabel.
        Tooltip_Text(My.Resources.FormPref_Def_Flag, optDuplicateFlags, optDuplicateFlags.PointToClient(Control.MousePosition))

    End Sub
    Private Sub txtLineOffset_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLineOffset.MouseHover
        Tooltip_Text(My.Resources.FormPref_Word_TxtOffset, txtLineOffset, txtLineOffset.PointToClient(Control.MousePosition))

    End Sub

    Private Sub txtNamedTable_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNamedTable.MouseHover
        Tooltip_Text(My.Resources.FormPref_Word_table_name, txtNamedTable, txtNamedTable.PointToClient(Control.MousePosition))

    End Sub
    Private Sub optExtTolValues_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles optExtTolValues.MouseHover
        Tooltip_Text(My.Resources.FormPref_Word_sep_tol, optExtTolValues, optExtTolValues.PointToClient(Control.MousePosition))

    End Sub

    ''' <summary>
    ''' Only these tips are owner-drawn with the image; the next field hovered turns OwnerDraw off
    ''' again through Tooltip_Text.
    ''' </summary>
    Private Sub txtExcelPosX_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExcelPosX.MouseHover
        ' Passing True routes this tip through Tooltip_PopUp's 300 by 210 size and ToolTip_Draw's
        ' image; the Y field below shows the same text and image.
        Tooltip_Text(My.Resources.FormPref_Excel_Offset, txtExcelPosX, txtExcelPosX.PointToClient(Control.MousePosition), True)
    End Sub
    Private Sub txtExcelPosY_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExcelPosY.MouseHover
        Tooltip_Text(My.Resources.FormPref_Excel_Offset, txtExcelPosY, txtExcelPosY.PointToClient(Control.MousePosition), True)
    End Sub
    Private Sub txtExcelXlt_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExcelXlt.MouseHover
        Tooltip_Text(My.Resources.FormPref_Excel_SimpTemplate, txtExcelXlt, txtExcelXlt.PointToClient(Control.MousePosition))

    End Sub

    Private Sub txtExcelOLEXlt_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExcelOLEXlt.MouseHover
        Tooltip_Text(My.Resources.FormPref_Excel_SheetTemplate, txtExcelOLEXlt, txtExcelOLEXlt.PointToClient(Control.MousePosition))

    End Sub
    ''' <summary>
    ''' The name and block fields both show FormPref_block. The _1 handlers below repeat this _0 set
    ''' with the same texts.
    ''' </summary>
    Private Sub _txtLabelName_0_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelName_0.MouseHover
        Tooltip_Text(My.Resources.FormPref_block, _txtLabelName_0, _txtLabelName_0.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _txtLabelLayer_0_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelLayer_0.MouseHover
        Tooltip_Text(My.Resources.FormPref_Layer, _txtLabelLayer_0, _txtLabelLayer_0.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _txtLabelBlock_0_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelBlock_0.MouseHover
        Tooltip_Text(My.Resources.FormPref_block, _txtLabelBlock_0, _txtLabelBlock_0.PointToClient(Control.MousePosition))

    End Sub

    Private Sub _txtLabelSymbol_0_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelSymbol_0.MouseHover
        Tooltip_Text(My.Resources.FormPref_Symbol, _txtLabelSymbol_0, _txtLabelSymbol_0.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _txtLabelOffset_0_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelOffset_0.MouseHover
        Tooltip_Text(My.Resources.FormPref_Offset, _txtLabelOffset_0, _txtLabelOffset_0.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _optLabelRotate_0_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLabelRotate_0.MouseHover
        Tooltip_Text(My.Resources.FormPref_Rotate, _optLabelRotate_0, _optLabelRotate_0.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _txtLabelName_1_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelName_1.MouseHover
        Tooltip_Text(My.Resources.FormPref_block, _txtLabelName_1, _txtLabelName_1.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _txtLabelLayer_1_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelLayer_1.MouseHover
        Tooltip_Text(My.Resources.FormPref_Layer, _txtLabelLayer_1, _txtLabelLayer_1.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _txtLabelBlock_1_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelBlock_1.MouseHover
        Tooltip_Text(My.Resources.FormPref_block, _txtLabelBlock_1, _txtLabelBlock_1.PointToClient(Control.MousePosition))

    End Sub

    Private Sub _txtLabelSymbol_1_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelSymbol_1.MouseHover
        Tooltip_Text(My.Resources.FormPref_Symbol, _txtLabelSymbol_1, _txtLabelSymbol_1.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _txtLabelOffset_1_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtLabelOffset_1.MouseHover
        Tooltip_Text(My.Resources.FormPref_Offset, _txtLabelOffset_1, _txtLabelOffset_1.PointToClient(Control.MousePosition))

    End Sub
    Private Sub _optLabelRotate_1_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLabelRotate_1.MouseHover
        Tooltip_Text(My.Resources.FormPref_Rotate, _optLabelRotate_1, _optLabelRotate_1.PointToClient(Control.MousePosition))

    End Sub
    Private Sub chkbx_Warning_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbx_Warning.MouseHover
        Tooltip_Text(My.Resources.Warning_check_box_tooltip, chkbx_Warning, chkbx_Warning.PointToClient(Control.MousePosition))

    End Sub
    Private Sub txtExcel_Cover_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExcel_Cover.MouseHover
        Tooltip_Text(My.Resources.FormPref_Excel_Sheet_Cover_Template, txtExcel_Cover, txtExcel_Cover.PointToClient(Control.MousePosition))

    End Sub

    Private Sub txtExcel_no_Cover_onhover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExcel_no_Cover.MouseHover
        Tooltip_Text(My.Resources.FormPref_Excel_Sheet_No_Cover_Template1, txtExcel_no_Cover, txtExcel_no_Cover.PointToClient(Control.MousePosition))

    End Sub


    ''' <summary>
    ''' This rejects non-numeric text, and also anything below 1, the minimum row offset.
    ''' </summary>
    Private Sub txtexcel_row_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtexcel_row.TextChanged

        Dim msgrowzero As String

        ' Only the exact value German selects the German message; any other language value gets
        ' English.
        If modTools.prefLang = "German" Then
            msgrowzero = "0 ist nicht erlaubt. Mindest-Zeilenabstand ist 1"
        Else
            msgrowzero = "0 is not allowd. Minimum offset or a row is 1"
        End If

        ' Non-numeric text is cleared silently, with no message.
        If Not IsNumeric(txtexcel_row.Text) Then
            txtexcel_row.Text = ""
        ElseIf txtexcel_row.Text < 1 Then


            ' With Option Strict Off, the text is converted to a number for the comparison. So 0,
            ' 0.5 and -3 all land here, while 1 and 2.5 are kept.
            MessageBox.Show(msgrowzero, "TORDATOR", MessageBoxButtons.OK)
            ' The box is emptied only after the message is closed, since MessageBox.Show blocks
            ' until OK is pressed.
            txtexcel_row.Text = ""

        End If


    End Sub
End Class
