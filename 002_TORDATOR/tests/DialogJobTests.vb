' Jobs 11, 12, 13, 15, 16 and 17 and the report page's sheet and Q-DAS dialogs: each dialog opened as its callback
' opens it, on tests/data/flags.drw in the CAD stand-in and an installed copy of the home folder. A modal dialog is
' driven from a DialogCloser timer, a modeless one directly.
Public Class DialogJobTests
    Private Shared ReadOnly Property Doc As DrawingDoc
        Get
            Return theApp.ActiveDoc
        End Get
    End Property

    Private Shared Function Ini(section As String, key As String) As String
        Return getString(section, key, "", prefIniFile)
    End Function

    ' Marken an D1, D2 und D3 wie ein Benutzer sie setzt (anCreate).
    Private Shared Function StartWithFlags() As ReportTool
        Dim tool = TestHost.Start("flags.drw")
        tool.anCreate()
        For Each d In {"D1@Skizze1@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil"}
            Doc.Extension.SelectByID2(d, "DIMENSION", 0, 0, 0, False, 0, Nothing, 0)
            Doc.Extension.SelectByID2("", "", 0.06, 0.1, 0, False, 0, Nothing, 0)
        Next
        theApp.GetPage(pmpInsert).Close(True)
        Return tool
    End Function

    Private Shared Function OpenForm(Of T As System.Windows.Forms.Form)() As T
        Return System.Windows.Forms.Application.OpenForms.OfType(Of T)().Last()
    End Function

    Private Shared Function Rows(list As frmFlagList) As String()
        Return list.tabflags.Items.Cast(Of System.Windows.Forms.ListViewItem)().Select(
            Function(i) String.Join(";", i.SubItems.Cast(Of System.Windows.Forms.ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub FlagListShowsEveryFlagMarksAGoneDimensionAndKeepsItsPosition()
        Dim tool = StartWithFlags()
        Doc.Extension.SelectByID2("D2@Skizze1@Teil", "DIMENSION", 0, 0, 0, False, 0, Nothing, 0)
        Doc.EditDelete()
        WritePrivateProfileString("Dialog", "XPosFlagList", "40", prefIniFile)
        WritePrivateProfileString("Dialog", "YPosFlagList", "30", prefIniFile)
        initGlobalVars()

        tool.anFlags()
        Dim list = OpenForm(Of frmFlagList)()
        Assert.Equal({"1;1;;D1@Skizze1@Teil", "2;2;X;D2@Skizze1@Teil", "3;3;;D3@Skizze1@Teil"}, Rows(list))
        Assert.Equal(New System.Drawing.Point(40, 30), list.Location)

        ' Kontextmenü: Marke 3 löschen.
        list.tabflags.Items(2).Selected = True
        list.LöschenToolStripMenuItem.PerformClick()
        Assert.Equal("", GetProp(Doc, "3"))
        Assert.Equal(2, list.tabflags.Items.Count)

        list.Location = New System.Drawing.Point(70, 50)
        list.Close()
        initGlobalVars()
        Assert.Equal({70, 50}, {prefXPosFlagList, prefYPosFlagList})
    End Sub
End Class
