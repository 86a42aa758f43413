' The start: the stand-in CAD program loads the add-in and activates it (issue: stand-in and start).
Public Class StartTests

    <Fact>
    Public Sub Activate_adds_the_tab_to_every_ribbon_and_the_panel()
        Dim folder = Cad.Samples()
        Cad.WithCad({}, Sub(app)
                            Assert.Equal("ZeroDoc", Window.RibbonName)
                            Assert.Contains("打开目录", Window.ButtonNames)
                            Assert.NotNull(Cad.Panel)
                            Dim texts = Ui.Answering(Sub() Window.ClickButton("打开目录"))
                            Assert.Equal({"当前无正在打开的图档"}, texts)
                        End Sub)
    End Sub

End Class
