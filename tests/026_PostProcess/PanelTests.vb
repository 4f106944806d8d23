Imports MGCPCB
Imports Post_Process

' The panel wizard on a stand-in Fablink design, opened the way the Panel Setup Wizard button does
' once its reconnect (which stops at the licence) has found Fablink.
Public Class PanelTests
    Private Shared Function Wizard() As frm_setup_panel
        Dim doc = Design()
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        doc.PutBoardOutline(5, Rect(0, 0, 1000, 800))
        fabapp = New FablinkXEApplication()
        fabdoc = fabapp.ActiveDocument
        fabdoc.FullName = doc.FullName
        fabdoc.CurrentUnit = EPcbUnit.epcbUnitMils
        fabdoc.PutPanelBorder(5, Rect(0, 0, 12000, 9000))
        ' The panel design holds the part's user layers, as Update Panel loads them.
        For Each name In IO.File.ReadAllLines(setup_path & "GALROZA_userlayer_list.txt").Where(Function(l) l <> "")
            fabdoc.SetupParameter.PutUserLayer(name)
        Next
        fab_running = True
        Dim ws = Post_Process.My.MyProject.Forms.frm_setup_panel_worksheet
        ws.Show()
        ws.Cmd_nextClick(Nothing, EventArgs.Empty)
        Return Post_Process.My.MyProject.Forms.frm_setup_panel
    End Function

    Private Shared Function Box(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True).Single()
    End Function

    <Fact>
    Public Sub WorksheetOpensTheWizardWithTheSetupFormValues()
        Using New Dialogs()
            Dim wz = Wizard()
            Assert.True(wz.Visible)
            Assert.True(Post_Process.My.MyProject.Forms.frm_setup_panel_options.Visible)
            Assert.Equal("12000", Box(wz, "txt_pnl_size_x").Text)
            Dim options = CType(Box(wz, "lst_array_options"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
            Assert.Contains("2X2,   0" & ChrW(176), options)
            Assert.DoesNotContain("5X5,   0" & ChrW(176), options)
            wz.Close()
        End Using
        Assert.True(IO.File.Exists(support_docs_path & "panel_setup_worksheet.txt"))
    End Sub

    <Fact>
    Public Sub DoPanelPlacesTheChosenArrayOfBoards()
        Using d As New Dialogs()
            Dim wz = Wizard()
            Dim lst = CType(Box(wz, "lst_array_options"), ListView)
            lst.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("2X2,   0")).Selected = True
            wz.Cmd_do_panelClick(Nothing, EventArgs.Empty)
            ' The stand-in panel design has none of the part's cells in its library.
            Assert.StartsWith("The following cells need to be added", d.Shown.Single())
            wz.Close()
        End Using
        Dim boards = fabdoc.Boards().Cast(Of Board)().Select(Function(b) b.X & "," & b.Y).ToArray()
        Assert.Equal({"250,250", "250,1050", "1250,250", "1250,1050"}, boards)
        Assert.Equal(12000, fabdoc.PanelBorder.Extrema.MaxX, 1)
        Assert.Equal(9000, fabdoc.PanelBorder.Extrema.MaxY, 1)
    End Sub

    <Fact>
    Public Sub CloseSavesThePanelValuesAndRestoresTheUnit()
        Using New Dialogs()
            Dim wz = Wizard()
            panel_x = 10000
            pcbdoc.CurrentUnit = EPcbUnit.epcbUnitInch
            wz.Btn_closeClick(Nothing, EventArgs.Empty)
        End Using
        Assert.Contains("panel_x" & vbTab & "10000", IO.File.ReadAllLines(support_docs_path & "panel_setup_form.txt"))
        Assert.Equal(EPcbUnit.epcbUnitMils, pcbdoc.CurrentUnit)
    End Sub
End Class
