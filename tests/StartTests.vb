' The start: the stand-in CAD program loads the add-in and activates it, and the jobs of its ribbon
' tab and its panel's refresh.
Public Class StartTests

    ''' <summary>Each ribbon as "ribbon: tab › panel: buttons › panel: …"; a split button's controls joined by "+".</summary>
    Private Shared Function Ribbons(app As StandIn.StandInApplication) As String()
        ' The four ribbons are walked in a fixed order and each is flattened into one line. A
        ' ribbon with no tabs yields just "Name: ", which is what the disable and Deactivate tests
        ' compare against.
        Return {"ZeroDoc", "Part", "Assembly", "Drawing"}.Select(
            Function(r) r & ": " & String.Join(" | ", app.UI.AllRibbons.ByName(r).Tabs.Select(
                Function(t) t.DisplayName & String.Concat(t.Panels.Select(
                    Function(p) " › " & p.DisplayName & ": " & String.Join(", ", p.Controls.Select(
                        Function(c) String.Join("+", c.Definitions.Select(Function(d) d.DisplayName))))))))).ToArray()
    End Function

    <Fact>
    Public Sub Activate_adds_the_tab_to_every_ribbon_and_the_panel()
        ' An empty array starts the program with no document open, so the ZeroDoc ribbon is the
        ' one in use.
        Cad.WithCad({}, Sub(app)
                            ' Expected layout per ribbon: ZeroDoc and Drawing carry the print and
                            ' DWG buttons, Part lacks the replace, sort and colour buttons,
                            ' Assembly alone has 显示工作面, and the colour pair is one split button.
                            Assert.Equal({"ZeroDoc: SELNOTRA Tools › 基本模块: 打开目录, 打印A4, 打印A3, 导出DWG, 显示边栏, 暗色模式 › 功能模块: 复制设计, 简易钣金件, 实体替换, 序号排序, 随机颜色+清除颜色, 关于",
                                          "Part: SELNOTRA Tools › 基本模块: 打开目录, 显示边栏, 暗色模式 › 功能模块: 复制设计, 简易钣金件, 关于",
                                          "Assembly: SELNOTRA Tools › 基本模块: 打开目录, 显示边栏, 暗色模式 › 功能模块: 复制设计, 简易钣金件, 实体替换, 显示工作面, 随机颜色+清除颜色, 关于",
                                          "Drawing: SELNOTRA Tools › 基本模块: 打开目录, 打印A4, 打印A3, 导出DWG, 显示边栏, 暗色模式 › 功能模块: 序号排序, 关于"}, Ribbons(app))
                            Assert.Equal("ZeroDoc", Window.RibbonName)
                            ' The window lists the split button's two controls as separate names,
                            ' so there are thirteen names against twelve ribbon controls.
                            Assert.Equal(Split("打开目录 打印A4 打印A3 导出DWG 显示边栏 暗色模式 复制设计 简易钣金件 实体替换 序号排序 随机颜色 清除颜色 关于"), Window.ButtonNames)

                            ' Single fails unless activation created exactly one dock window,
                            ' which must be shown and must host the add-in's panel.
                            Dim dock = app.UI.Windows.All.Single()
                            Assert.Equal("SELNOTRA Tools", dock.Title)
                            Assert.True(dock.Visible)
                            Assert.Same(Cad.Panel, dock.Child)
                            ' The printer box holds the installed printers in the order the system
                            ' reports them.
                            Assert.Equal(Printing.PrinterSettings.InstalledPrinters.Cast(Of String)(), Find(Of ComboBox)("Printer_ComboBox").Items.Cast(Of String)())
                            Dim version = Find(Of StatusStrip)("StatusStrip1").Items("ToolStripStatusLabel2")
                            ' The version label is filled in after activation, so it is waited on.
                            ' The label's text is passed as the assertion message so a timeout
                            ' shows what was there.
                            Assert.True(Ui.WaitFor(Function() version.Text.StartsWith("Ver: ")), version.Text)
                            Assert.Equal("Ver: " & DORDERIXModule.GetAssemblyVersion(), version.Text)
                        End Sub)
    End Sub

    <Fact>
    Public Sub A_disable_answer_removes_the_tabs_and_the_dock_window()
        ' The enable URL is shared by every test. It is saved here and restored in Finally so a
        ' failed assertion cannot leave later tests pointed at the disabling endpoint.
        Dim enable = SELNOTRA.Globals.enableApiUrl
        SELNOTRA.Globals.enableApiUrl = Services.Url & "/api/enable/"
        Try
            Cad.WithCad({}, Sub(app)
                                Dim dock = app.UI.Windows.All.Single()
                                ' The enable answer arrives asynchronously. Once the dock is
                                ' deleted, all four ribbons are already empty and the window
                                ' reports no buttons.
                                Assert.True(Ui.WaitFor(Function() dock.Deleted))
                                Assert.False(dock.Visible)
                                Assert.Equal({"ZeroDoc: ", "Part: ", "Assembly: ", "Drawing: "}, Ribbons(app))
                                Assert.Empty(Window.ButtonNames)
                            End Sub)
        Finally
            SELNOTRA.Globals.enableApiUrl = enable
        End Try
    End Sub

    <Fact>
    Public Sub A_ribbon_reset_rebuilds_the_tab_once_and_Deactivate_removes_the_four_tabs()
        Cad.WithCad({}, Sub(app)
                            ' The layout and the count of command definitions are recorded so the
                            ' reset can be shown to rebuild the same tabs without registering any
                            ' definition twice.
                            Dim before = Ribbons(app), definitions = app.Commands.Definitions.All.Count
                            Window.ResetRibbonButton.PerformClick()
                            Assert.Equal(before, Ribbons(app))
                            Assert.Equal(definitions, app.Commands.Definitions.All.Count)
                            ' The rebuilt buttons still work: with no document open, 打开目录 shows
                            ' exactly one message box.
                            Assert.Equal({"当前无正在打开的图档"}, Ui.Answering(Sub() Window.ClickButton("打开目录")))
                            ' Stopping the host deactivates the add-in, which removes the tab from
                            ' all four ribbons.
                            StandIn.Host.Stop()
                            Assert.Equal({"ZeroDoc: ", "Part: ", "Assembly: ", "Drawing: "}, Ribbons(app))
                        End Sub)
    End Sub

    <Fact>
    Public Sub Sidebar_dark_mode_and_about_buttons()
        Cad.WithCad({}, Sub(app)
                            Dim dock = app.UI.Windows.All.Single()
                            ' 显示边栏 toggles the dock window: the first click hides it, the second
                            ' shows it again.
                            Window.ClickButton("显示边栏")
                            Assert.False(dock.Visible)
                            Window.ClickButton("显示边栏")
                            Assert.True(dock.Visible)

                            ' This is a function rather than an array so that the colours are read
                            ' again after each click, from four controls of different kinds.
                            Dim colours = Function() {Cad.Panel.BackColor, Find(Of Label)("Label6").BackColor, Find(Of Button)("Ti_Button").BackColor, Find(Of TextBox)("DaihaoTextBox").BackColor}
                            Dim light = colours()
                            Window.ClickButton("暗色模式")
                            Dim dark = colours()
                            ' Every one of the four colours changes in dark mode, the panel turns
                            ' dark (brightness below 0.3), and a second click restores exactly the
                            ' light colours.
                            Assert.All(Enumerable.Range(0, light.Length), Sub(i) Assert.NotEqual(light(i), dark(i)))
                            Assert.True(Cad.Panel.BackColor.GetBrightness() < 0.3)
                            Window.ClickButton("暗色模式")
                            Assert.Equal(light, colours())

                            Window.ClickButton("关于")
                            ' 关于 opens one about window. A second click brings back the same
                            ' instance rather than a new one.
                            Dim about = Application.OpenForms.OfType(Of about)().Single()
                            Window.ClickButton("关于")
                            Assert.Same(about, Application.OpenForms.OfType(Of about)().Single())
                            Assert.True(about.Visible)
                            ' The window is closed so later tests find no about form open.
                            about.Close()
                        End Sub)
    End Sub

    <Fact>
    Public Sub Open_folder_says_there_is_no_document_or_selects_the_file_in_Explorer()
        Dim folder = Cad.Samples(), log = Path.Combine(folder, "explorer.log"), part = Path.Combine(folder, "ZB-001 底板.ipt")
        Dim previous = Environment.GetEnvironmentVariable("SELNOTRA_EXPLORER_LOG")
        ' The add-in's Explorer call is recorded in the file this variable names. The earlier
        ' value is restored in Finally.
        Environment.SetEnvironmentVariable("SELNOTRA_EXPLORER_LOG", log)
        Try
            Cad.WithCad({}, Sub(app)
                                Assert.Equal({"当前无正在打开的图档"}, Ui.Answering(Sub() Window.ClickButton("打开目录")))
                                ' The queued path answers the next file dialog, so the Open button
                                ' opens this part.
                                StandIn.Host.FileAnswers.Enqueue(part)
                                Window.OpenButton.PerformClick()
                                Window.ClickButton("打开目录")
                                ' The test waits until a line ending in LF is written, so the file
                                ' is not read while half written.
                                Assert.True(Ui.WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log).EndsWith(vbLf)))
                                Assert.Equal({"/select," & part}, File.ReadAllLines(log))
                                Window.CloseButton.PerformClick()
                                ' Once the document is closed the ZeroDoc buttons, such as 打印A4,
                                ' are listed again.
                                Assert.Contains("打印A4", Window.ButtonNames)
                            End Sub)
        Finally
            Environment.SetEnvironmentVariable("SELNOTRA_EXPLORER_LOG", previous)
        End Try
    End Sub

    <Fact>
    Public Sub Activating_a_part_an_assembly_and_a_drawing_refreshes_the_panel()
        Dim folder = Cad.Samples()
        ' A sheet-metal part and its drawing, written by hand.
        File.WriteAllText(Path.Combine(folder, "ZB-003 侧板.ipt"), "<part subtype=""{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"" material=""304"" mass=""0.6""><parameter name=""Thickness"" expression=""1.5 mm""/>" &
                          "<properties set=""Inventor User Defined Properties""><property name=""代号"" value=""ZB-003""/><property name=""名称"" value=""侧板""/><property name=""重量"" value=""0.6""/></properties></part>")
        File.WriteAllText(Path.Combine(folder, "ZB-003 侧板.idw"), "<drawing model=""ZB-003 侧板.ipt""><sheet name=""图纸:1"" width=""29.7"" height=""21""/></drawing>")
        ' All four files are opened at start and then activated one by one, each activation
        ' refreshing the panel.
        Dim docs = {"ZB-001 底板.ipt", "ZB-100 机架.iam", "ZB-100 机架.idw", "ZB-003 侧板.idw"}
        ' What the panel shows: file name and fields; the colours CheckValue gives; the groups shown; the thickness.
        Dim panel = Function() String.Join(" | ", {"FN_", "Daihao", "Mingcheng", "Cailiao", "Biaozhu", "Zhongliang"}.Select(Function(f) Find(Of TextBox)(f & "TextBox").Text)) & " / " &
                               String.Join(" ", {"Daihao", "Mingcheng", "Biaozhu", "Zhongliang"}.Select(Function(f) Find(Of TextBox)(f & "TextBox").ForeColor.Name)) & " / " &
                               String.Join(" ", {"Idw", "Printer", "AdjustPartslist", "SheetMetal"}.Where(Function(g) Find(Of GroupBox)(g & "_GroupBox").Visible)) & " / " &
                               Find(Of TextBox)("Thickness_TextBox").Text
        Cad.WithCad(docs.Select(Function(d) Path.Combine(folder, d)).ToArray(),
                    Sub(app)
                        Window.ActivateDocument("ZB-001 底板.ipt")
                        ' For the part, the material Q235B feeds the 标注 field "t2/Q235B". Weight
                        ' is still the placeholder (shown Red), only the SheetMetal group is
                        ' visible, and the thickness reads " 2".
                        Assert.Equal("ZB-001 底板 | ZB-001 | 底板 | Q235B | t2/Q235B | ...请尝试提取... / Green Green Black Red / SheetMetal /  2", panel())
                        Assert.False(Find(Of Button)("OpenIdwButton").Enabled)
                        Window.ActivateDocument("ZB-100 机架.iam")
                        ' For the assembly, the material field shows "组件" and two placeholders are
                        ' shown in Red. No group is visible and the thickness box still shows " 2"
                        ' from the part before.
                        Assert.Equal("ZB-100 机架 | ZB-100 | 机架 | 组件 | ...请尝试提取... | ...请尝试提取... / Green Green Red Red /  /  2", panel())
                        Assert.True(Find(Of Button)("OpenIdwButton").Enabled)
                        Window.ActivateDocument("ZB-100 机架.idw")
                        ' The assembly's drawing shows the model's fields, plus the Idw, Printer
                        ' and AdjustPartslist groups.
                        Assert.Equal("ZB-100 机架 | ZB-100 | 机架 | 组件 | ...请尝试提取... | ...请尝试提取... / Green Green Red Red / Idw Printer AdjustPartslist /  2", panel())
                        Window.ActivateDocument("ZB-003 侧板.idw")
                        ' The hand-written drawing shows its part's fields: material 304, weight
                        ' 0.6 (Green) and thickness 1.5 from the Thickness expression. The groups
                        ' are Idw, Printer and SheetMetal, without AdjustPartslist.
                        Assert.Equal("ZB-003 侧板 | ZB-003 | 侧板 | 304 | ...请尝试提取... | 0.6 / Green Green Red Green / Idw Printer SheetMetal /  1.5", panel())
                    End Sub)
    End Sub

End Class
