' DORDERIXModule's own rules that need no CAD program.
Public Class ModuleTests

    <Fact>
    Public Sub RemoveWhitespace_drops_every_kind_of_space()
        ' RemoveWhitespace strips whitespace anywhere in the string, not only at the ends: an
        ' inner ASCII space, a tab, the full-width space and a trailing CR/LF all go.
        Assert.Equal("序号", DORDERIXModule.RemoveWhitespace("序 号"))
        Assert.Equal("代号", DORDERIXModule.RemoveWhitespace(" 代" & vbTab & "　号" & vbCrLf))
    End Sub

    <Fact>
    Public Sub Material_code_query_and_answer()
        ' FormatMate drops both the inner space and the trailing one, so code and name end up
        ' joined with nothing between them.
        Assert.Equal("ZB-001底板", DORDERIXModule.FormatMate("ZB-001 底板 "))
        Assert.Equal("100200", DORDERIXModule.GetLiaoHao("{""liaohao"": ""100200""}"))
        ' GetLiaoHao returns an empty string when the liaohao field is missing, the input is
        ' empty, or the body is not JSON at all.
        Assert.Equal("", DORDERIXModule.GetLiaoHao("{}"))
        Assert.Equal("", DORDERIXModule.GetLiaoHao(""))
        Assert.Equal("", DORDERIXModule.GetLiaoHao("not found"))
    End Sub

    <Fact>
    Public Sub SwitchTheme_paints_dark_and_puts_the_original_colours_back()
        Ui.Run(AddressOf SwitchTheme)
    End Sub

    ' On the UI thread: a form made on another thread stops Mono's message loop for later tests.
    Private Sub SwitchTheme()
        Using form As New Form, box As New TextBox, button As New Button, label As New Label
            form.Controls.AddRange({box, button, label})
            ' These colours are captured before dark mode so that switching back can be checked
            ' against every one of them.
            Dim before = {form.BackColor, form.ForeColor, box.BackColor, button.BackColor, label.BackColor}
            DORDERIXModule.SwitchTheme(form, True)
            Assert.NotEqual(before(0), form.BackColor)
            Assert.NotEqual(before(2), box.BackColor)
            Assert.NotEqual(form.ForeColor, label.BackColor)
            DORDERIXModule.SwitchTheme(form, False)
            ' The arrays are compared element by element, so switching back must restore each
            ' captured colour, including the button's, which dark mode was not checked against.
            Assert.Equal(before, {form.BackColor, form.ForeColor, box.BackColor, button.BackColor, label.BackColor})
        End Using
    End Sub

End Class
