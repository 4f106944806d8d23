Imports my_unit_converter

Public Class MainFormTests
    Private Shared Function Box(f As MainForm, name As String) As Control
        Return f.Controls(name)
    End Function

    Private Shared Function Shown() As MainForm
        Dim f As New MainForm()
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub EnterInMillimetresFillsTheOtherUnits()
        Using f = Shown()
            Box(f, "txt_to_mm").Text = "25.4"
            f.txt_to_mm_PreviewKeyDown(Nothing, New PreviewKeyDownEventArgs(Keys.Return))
            Assert.Equal("25400", Box(f, "txt_to_um").Text)
            Assert.Equal("1000", Box(f, "txt_to_mils").Text)
            Assert.Equal("1", Box(f, "txt_to_inches").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TabInMicronsFillsTheOtherUnits()
        Using f = Shown()
            Box(f, "txt_round_to").Text = "0"
            Box(f, "txt_to_um").Text = "1234"
            f.txt_to_um_PreviewKeyDown(Nothing, New PreviewKeyDownEventArgs(Keys.Tab))
            Assert.Equal("1", Box(f, "txt_to_mm").Text)
            Assert.Equal("49", Box(f, "txt_to_mils").Text)
            Assert.Equal("0", Box(f, "txt_to_inches").Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnterInMilsFillsTheOtherUnits()
        Using f = Shown()
            Box(f, "txt_to_mils").Text = "1.2345"
            f.Txt_to_milsPreviewKeyDown(Nothing, New PreviewKeyDownEventArgs(Keys.Return))
            Assert.Equal("0.001", Box(f, "txt_to_inches").Text)
            Assert.Equal("0.031", Box(f, "txt_to_mm").Text)
            Assert.Equal("31.356", Box(f, "txt_to_um").Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnterInInchesFillsTheOtherUnits()
        Using f = Shown()
            Box(f, "txt_to_inches").Text = "0.12345"
            f.Txt_to_inchesPreviewKeyDown(Nothing, New PreviewKeyDownEventArgs(Keys.Return))
            Assert.Equal("123.45", Box(f, "txt_to_mils").Text)
            Assert.Equal("3.136", Box(f, "txt_to_mm").Text)
            Assert.Equal("3135.63", Box(f, "txt_to_um").Text)
        End Using
    End Sub

    <Fact>
    Public Sub OtherKeysConvertNothing()
        Using f = Shown()
            Box(f, "txt_to_mm").Text = "1"
            f.txt_to_mm_PreviewKeyDown(Nothing, New PreviewKeyDownEventArgs(Keys.A))
            Assert.Equal("", Box(f, "txt_to_um").Text)
            Assert.Equal(0, f.mode)
        End Using
    End Sub

    <Fact>
    Public Sub NewRoundingReRunsTheLastConversion()
        Using f = Shown()
            Box(f, "txt_to_mils").Text = "1"
            f.Txt_to_milsPreviewKeyDown(Nothing, New PreviewKeyDownEventArgs(Keys.Return))
            Assert.Equal("0.025", Box(f, "txt_to_mm").Text)
            CType(Box(f, "txt_round_to"), NumericUpDown).Value = 4
            f.Txt_round_toMouseUp(Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal("0.0254", Box(f, "txt_to_mm").Text)
        End Using
    End Sub

    <Fact>
    Public Sub OnTopBoxKeepsTheWindowOnTop()
        Using f = Shown()
            Assert.True(f.TopMost)
            CType(Box(f, "checkBox1"), CheckBox).Checked = False
            Assert.False(f.TopMost)
        End Using
    End Sub
End Class
