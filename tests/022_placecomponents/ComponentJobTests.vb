Imports MGCPCB
Imports place_components

<Collection("form")>
Public Class ComponentJobTests
    <Fact>
    Public Sub StraightenRoundsSelectedRotationsToTheChosenAngle()
        Dim doc = Design()
        Dim a = Comp(doc, "U1", 0, 0), b = Comp(doc, "U2", 500, 0)
        a.Orientation = 50 : b.Orientation = 50
        a.Selected = True
        Form().cbo_nearest_angle.Text = "45"
        Click("cmd_straighten_comps_Click")
        Assert.Equal(45.0, a.Orientation)
        Assert.Equal(50.0, b.Orientation)
    End Sub

    <Fact>
    Public Sub TallestSelectedComponentIsReportedAndLeftSelected()
        Dim doc = Design()
        Comp(doc, "C1", 0, 0, "C0603", height:=30).Selected = True
        Comp(doc, "U1", 300, 0, "SOIC8", height:=70).Selected = True
        Comp(doc, "J1", 600, 0, "CONN", height:=400)
        Using u As New User()
            Click("cmd_tallest_comp_Click")
            Assert.Contains("The tallest component is U1 with a height of 70", u.Messages.Single())
        End Using
        Assert.Equal({"U1"}, doc.Components(EPcbSelectionType.epcbSelectSelected).Cast(Of Component).Select(Function(c) c.RefDes))
    End Sub

    <Fact>
    Public Sub ComponentLocationReportIsWritten()
        Dim doc = Design()
        Dim a = Comp(doc, "R1", 100, 200)
        a.Orientation = 90
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        Using u As New User(path)
            Click("cmd_report_comp_locations_Click")
        End Using
        Dim lines = IO.File.ReadAllLines(path)
        Assert.Equal("R1" & vbTab & "100" & vbTab & "200" & vbTab & "90" & vbTab & "TOP", lines(1))
    End Sub
End Class
