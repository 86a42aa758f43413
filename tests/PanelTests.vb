Imports System.Xml.Linq

' The side panel's document-property jobs: 提取, 写入, the per-field buttons, copy, open, refresh, material.
Public Class PanelTests
    ''' <summary>
    ''' The prompt's fixed start. The tests append the target's file name without its extension, as
    ''' in Ask &amp; "P-7 轴套".
    ''' </summary>
    Private Const Ask = "是否确定将表中数据写入选中的零件？" & vbCrLf & "选中零件模型文档名："
    ''' <summary>
    ''' The order matters: Boxes and Fill work by position, so the i-th value given to Fill goes to
    ''' the i-th box, and Boxes returns its values in this same order.
    ''' </summary>
    Private Shared ReadOnly BoxNames As String() = {"DaihaoTextBox", "MingchengTextBox", "CailiaoTextBox", "BiaozhuTextBox", "ZhongliangTextBox", "ShejiTextBox", "BeizhuTextBox", "LiaoHaoTextBox"}

    ''' <summary>
    ''' Writes the XML as a sample document, overwriting any file with that name, and returns the
    ''' full path for Cad.WithCad or Docs.Open.
    ''' </summary>
    Private Shared Function Save(folder As String, name As String, xml As String) As String
        Dim p = Path.Combine(folder, name)
        File.WriteAllText(p, xml)
        Return p
    End Function
    ''' <summary>
    ''' The assertions compare the returned list with the message texts they expect, in order. The
    ''' given answers go to the prompts the click raises. The cast fails if the named control is not
    ''' a Button.
    ''' </summary>
    Private Shared Function Click(name As String, ParamArray answers As DialogResult()) As List(Of String)
        Return Ui.Answering(Sub() CType(Find(Of Control)(name), Button).PerformClick(), answers)
    End Function
    Private Shared Function Boxes() As String()
        Return BoxNames.Select(Function(n) Find(Of Control)(n).Text).ToArray()
    End Function
    ''' <summary>
    ''' Passing fewer values than there are boxes leaves the remaining boxes untouched, so Fill("x")
    ''' sets only DaihaoTextBox. Passing more than eight values overruns BoxNames.
    ''' </summary>
    Private Shared Sub Fill(ParamArray values As String())
        For i = 0 To values.Length - 1
            Find(Of Control)(BoxNames(i)).Text = values(i)
        Next
    End Sub
    ''' <summary>
    ''' Takes the first open document with a matching file name and reads the property through
    ''' getipro. The user-defined set is the default. First throws if no such document is open.
    ''' </summary>
    Private Shared Function Prop(app As StandIn.StandInApplication, file As String, name As String, Optional setName As String = "Inventor User Defined Properties") As String
        Dim d = app.Docs.All.First(Function(x) Path.GetFileName(x.FullFileName) = file)
        Return getipro(d, name, setName)
    End Function

    <Fact>
    Public Sub Ti_fills_the_boxes_from_a_part()
        ' The file name has two spaces between code and name, and the mass is 2.3456. The expected
        ' boxes still show P-7 and 轴套, with the mass shown as 2.35.
        Dim p = Save(Cad.Samples(), "P-7  轴套.ipt", "<part material=""45"" mass=""2.3456""><properties set=""Inventor Summary Information""><property name=""Comments"" value=""镀锌""/></properties><material name=""45""/></part>")
        Cad.WithCad({p}, Sub(app)
            ' On an open part, extraction raises no message box at all.
            Assert.Empty(Click("Ti_Button"))
            ' The material fills both CailiaoTextBox and BiaozhuTextBox. Sheji shows app.UserName,
            ' the summary Comments fills BeizhuTextBox, and LiaoHaoTextBox shows the placeholder
            ' text.
            Assert.Equal({"P-7", "轴套", "45", "45", "2.35", app.UserName, "镀锌", "...请尝试提取..."}, Boxes())
        End Sub)
    End Sub

    <Fact>
    Public Sub Ti_follows_the_selection_in_assemblies_and_drawings()
        Dim f = Cad.Samples()
        ' With no document open, extract and write each answer with exactly one message, and it is
        ' the same message for both.
        Cad.WithCad({}, Sub(app) Assert.Equal({"请打开文档", "请打开文档"}, Click("Ti_Button").Concat(Click("Write_Button"))))
        Cad.WithCad({Path.Combine(f, "ZB-100 机架.idw")}, Sub(app)
            ' Every box is cleared before extracting, so a value left over from an earlier call
            ' cannot satisfy the next assertion. Only the first five boxes are joined for
            ' comparison.
            Dim read = Function(doc As String, sel As String) As String
                Window.ActivateDocument(doc)
                If sel Is Nothing Then Window.SelectObjects() Else Window.SelectObjects(sel)
                Fill("", "", "", "", "", "", "", "")
                Click("Ti_Button")
                Return String.Join("|", Boxes().Take(5))
            End Function
            ' With nothing selected on the drawing, the boxes describe the drawing's model: the
            ' same values the assembly gives when it is active.
            Assert.Equal("ZB-100|机架|组件|组件|4.45", read("ZB-100 机架.idw", Nothing))
            ' A selected balloon switches the source to the part the balloon points at.
            Assert.Equal("ZB-001|底板|Q235B|t2/Q235B|1.25", read("ZB-100 机架.idw", "球标 1 → ZB-001 底板.ipt"))
            app.Docs.Open(Path.Combine(f, "ZB-100 机架.iam"), True)
            Assert.Equal("ZB-100|机架|组件|组件|4.45", read("ZB-100 机架.iam", Nothing))
            ' A single occurrence name reads that sub-assembly. A slash-separated path reads the
            ' part nested inside it.
            Assert.Equal("ZB-010|支架|组件|组件|1.6", read("ZB-100 机架.iam", "ZB-010 支架:2"))
            Assert.Equal("ZB-002|立柱|45|45|0.8", read("ZB-100 机架.iam", "ZB-010 支架:1/ZB-002 立柱:2"))
        End Sub)
    End Sub

    <Fact>
    Public Sub DocInfo_rules_behind_the_boxes()
        Dim f = Cad.Samples()
        ' Spaces run between A-1, 长 and 板. The expected name is only 长, so 板 is dropped. BiaoZhu
        ' is built from the Thickness parameter as t1.5/304. There is no mass attribute, so Mass
        ' is 0.
        Dim runs = Save(f, "A-1   长  板.ipt", "<part subtype=""{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"" material=""304""><parameter name=""Thickness"" expression=""1.5 mm""/><material name=""304""/></part>")
        ' A file name without a space gives an empty DaiHao, and the whole stem becomes MingCheng.
        Dim plain = Save(f, "无空格.ipt", "<part material=""45""/>")
        ' For this assembly, material and BiaoZhu read 焊接件 rather than 组件. Its mass of 0.8 matches
        ' its single occurrence of ZB-002 立柱.
        Dim weld = Save(f, "W-1 焊架.iam", "<assembly subtype=""{28EC8354-9024-440F-A8A2-0E0E55D635B0}""><occurrence file=""ZB-002 立柱.ipt""/></assembly>")
        Dim bare = Save(f, "D-1 空图.idw", "<drawing><sheet name=""图纸:1"" width=""42"" height=""29.7""/></drawing>")
        Cad.WithCad({}, Sub(app)
            ' Each call opens the document with False as the second argument and wraps it in a new
            ' clsDocInfo through odoc.
            Dim info = Function(file As String) New clsDocInfo With {.odoc = app.Docs.Open(Path.Combine(f, file), False)}
            Dim rule = Function(file As String) As String
                Dim i = info(file)
                Return String.Join("|", i.DaiHao, i.MingCheng, i.Cailiao, i.BiaoZhu, i.Mass)
            End Function
            Assert.Equal("A-1|长|304|t1.5/304|0", rule(runs))
            Assert.Equal("|无空格|45|45|0", rule(plain))
            Assert.Equal("ZB-001|底板|Q235B|t2/Q235B|1.25", rule("ZB-001 底板.ipt"))
            Assert.Equal("W-1|焊架|焊接件|焊接件|0.8", rule(weld))
            Assert.Equal("ZB-100|机架|组件|组件|4.45", rule("ZB-100 机架.iam"))
            ' On a drawing, code, name and mass come from the model, but material and BiaoZhu stay
            ' empty.
            Assert.Equal("ZB-100|机架|||4.45", rule("ZB-100 机架.idw"))
            ' A drawing with no model gives a text message for Mass, while a clsDocInfo with no
            ' document at all gives "0".
            Assert.Equal("暂无重量", info(bare).Mass)
            Assert.Equal("0", New clsDocInfo().Mass)
            ' Comments, Designer and 物料编码 (by 代号+名称, else by 代号 alone, else none)
            Dim part = info("ZB-002 立柱.ipt")
            Assert.Equal("调质", part.BeiZhu)
            part.Designer = "张三"
            Assert.Equal("张三", part.Designer)
            Assert.Equal("100201", part.LiaoHao)
            Assert.Equal("100200", info("ZB-001 底板.ipt").LiaoHao)
            ' 无空格 has no code, so no lookup matches and LiaoHao is empty. The document's own
            ' property still reads the placeholder through the default indexer (name, set).
            Assert.Equal("", info(plain).LiaoHao)
            Assert.Equal("...请尝试提取...", info(plain)("物料编码", "Inventor User Defined Properties"))
            ' 材料 is set only from the part's material library
            Assert.Equal({"材料库中无名为：不锈钢的材料，请先添加该材料"}, Ui.Answering(Sub() part.Cailiao = "不锈钢"))
            ' Q235B is accepted because this part's library holds 45 and Q235B, as the material
            ' chooser test lists.
            part.Cailiao = "Q235B"
            Assert.Equal("Q235B", part.Cailiao)
        End Sub)
    End Sub

    <Fact>
    Public Sub Write_puts_the_boxes_in_the_part_and_they_stay_after_saving()
        ' Two materials are in the library, so typing 40Cr into CailiaoTextBox can change the
        ' part's material attribute when written.
        Dim p = Save(Cad.Samples(), "P-7 轴套.ipt", "<part material=""45"" mass=""2.3456""><material name=""45""/><material name=""40Cr""/></part>")
        Cad.WithCad({p}, Sub(app)
            Click("Ti_Button")
            Find(Of Control)("CailiaoTextBox").Text = "40Cr"
            Find(Of Control)("BiaozhuTextBox").Text = "40Cr 调质"
            Find(Of Control)("BeizhuTextBox").Text = "发黑"
            Find(Of Control)("LiaoHaoTextBox").Text = "100300"
            ' A single Yes covers the one prompt, and that performs the write.
            Assert.Equal({Ask & "P-7 轴套"}, Click("Write_Button", DialogResult.Yes))
            ' The file on disk keeps only the state at this Save. The later P-8 write is never
            ' saved, which is why the saved 代号 still reads P-7.
            app.ActiveDocument.Save()
            Dim box = Function(n As String) Find(Of Control)(n).ForeColor
                ' After the write, the unchanged code, name, mass and designer boxes are green and
                ' BiaozhuTextBox is black.
                Assert.Equal({Color.Green, Color.Green, Color.Green, Color.Green, Color.Black}, {box("DaihaoTextBox"), box("MingchengTextBox"), box("ZhongliangTextBox"), box("ShejiTextBox"), box("BiaozhuTextBox")})
                Find(Of Control)("DaihaoTextBox").Text = "P-8"
                Find(Of Control)("BiaozhuTextBox").Text = "45"
                Click("Write_Button", DialogResult.Yes)
                ' Both edited boxes turn red after writing again.
                Assert.Equal({Color.Red, Color.Red}, {box("DaihaoTextBox"), box("BiaozhuTextBox")})
                ' Answering No still shows exactly the same single prompt.
                Assert.Equal({Ask & "P-7 轴套"}, Click("Write_Button", DialogResult.No))
        End Sub)
        Dim x = XDocument.Load(p).Root
        ' ToDictionary throws on a repeated name, so each property must be stored only once in the
        ' saved XML.
        Dim saved = x.Descendants("property").ToDictionary(Function(e) e.@name, Function(e) e.@value)
        Assert.Equal("40Cr", x.@material)
        ' 重量 is saved as the rounded text 2.35. Designer is the operating-system user name,
        ' because Sheji came from the extraction.
        Assert.Equal({"P-7", "轴套", "40Cr 调质", "2.35", Environment.UserName, "发黑", "100300"}, {"代号", "名称", "规格材料", "重量", "Designer", "Comments", "物料编码"}.Select(Function(n) saved(n)))
    End Sub

    <Fact>
    Public Sub Write_asks_before_each_target_and_No_writes_nothing()
        Dim f = Cad.Samples()
        Cad.WithCad({Path.Combine(f, "ZB-100 机架.iam"), Path.Combine(f, "ZB-100 机架.idw")}, Sub(app)
            Dim write = Function(doc As String, sel As String, text As String, answer As DialogResult) As List(Of String)
                Window.ActivateDocument(doc)
                If sel Is Nothing Then Window.SelectObjects() Else Window.SelectObjects(sel)
                Click("Ti_Button")
                Find(Of Control)("BeizhuTextBox").Text = text
                Return Click("Write_Button", answer)
            End Function
            Dim note = Function(file As String) Prop(app, file, "Comments", "Inventor Summary Information")
            ' Answering No leaves the assembly's Comments empty.
            Assert.Equal({Ask & "ZB-100 机架"}, write("ZB-100 机架.iam", Nothing, "不写", DialogResult.No))
            Assert.Equal("", note("ZB-100 机架.iam"))
            ' The target follows the selection. With none it is the active assembly, with an
            ' occurrence it is that part, and with a nested path it is the part inside the
            ' sub-assembly.
            write("ZB-100 机架.iam", Nothing, "部件", DialogResult.Yes)
            Assert.Equal({Ask & "ZB-001 底板"}, write("ZB-100 机架.iam", "ZB-001 底板:1", "零件", DialogResult.Yes))
            Assert.Equal({Ask & "ZB-002 立柱"}, write("ZB-100 机架.iam", "ZB-010 支架:1/ZB-002 立柱:1", "代理", DialogResult.Yes))
            Assert.Equal({"部件", "零件", "代理"}, {note("ZB-100 机架.iam"), note("ZB-001 底板.ipt"), note("ZB-002 立柱.ipt")})
            ' With nothing selected on the drawing, the write goes to its model assembly and
            ' overwrites the earlier note there. A balloon writes to its part instead.
            Assert.Equal({Ask & "ZB-100 机架"}, write("ZB-100 机架.idw", Nothing, "图的模型", DialogResult.Yes))
            Assert.Equal({Ask & "ZB-001 底板"}, write("ZB-100 机架.idw", "球标 1 → ZB-001 底板.ipt", "球标", DialogResult.Yes))
            Assert.Equal({"图的模型", "球标"}, {note("ZB-100 机架.iam"), note("ZB-001 底板.ipt")})
            write("ZB-100 机架.idw", "球标 1 → ZB-001 底板.ipt", "不写", DialogResult.No)
            ' The No answer left the part's note as it was.
            Assert.Equal("球标", note("ZB-001 底板.ipt"))
        End Sub)
    End Sub

    <Fact>
    Public Sub Field_buttons_read_and_write_only_their_field()
        Dim f = Cad.Samples()
        Cad.WithCad({Path.Combine(f, "ZB-001 底板.ipt")}, Sub(app)
            Dim pair = {Find(Of Control)("OnlyMingChengButton"), Find(Of Control)("OnlyWriteMingChengButton")}
            ' Both of the 名称 buttons are hidden until its box has focus.
            Assert.False(pair.Any(Function(b) b.Visible))
            Find(Of Control)("MingchengTextBox").Focus()
            Assert.True(Ui.WaitFor(Function() pair.All(Function(b) b.Visible)))
            Fill("x", "x", "x", "x", "x", "x", "x", "x")
            Click("OnlyMingChengButton")
            ' Only the 名称 box is refreshed, and the other seven x values stay.
            Assert.Equal({"x", "底板", "x", "x", "x", "x", "x", "x"}, Boxes())
            Find(Of Control)("LiaoHaoTextBox").Focus()
            Click("OnlyLiaohaoButton")
            Assert.Equal("100200", Find(Of Control)("LiaoHaoTextBox").Text)
            Find(Of Control)("DaihaoTextBox").Focus()
            ' Writing 代号 alone stores x, while 名称 and 规格材料 keep the values already in the file.
            Assert.Equal({Ask & "ZB-001 底板"}, Click("OnlyWriteDaihaoButton", DialogResult.Yes))
            Assert.Equal({"x", "底板", "t2/Q235B"}, {Prop(app, "ZB-001 底板.ipt", "代号"), Prop(app, "ZB-001 底板.ipt", "名称"), Prop(app, "ZB-001 底板.ipt", "规格材料")})
            ' 规格材料's write button, like the others, writes the selection of the active document: on a drawing, the balloon's part
            app.Docs.Open(Path.Combine(f, "ZB-100 机架.idw"), True)
            Window.SelectObjects("球标 1 → ZB-001 底板.ipt")
            Find(Of Control)("BiaozhuTextBox").Text = "t3/Q235B"
            Find(Of Control)("BiaozhuTextBox").Focus()
            Assert.Equal({Ask & "ZB-001 底板"}, Click("OnlyWriteBiaoZhuButton", DialogResult.Yes))
            ' The drawing's model assembly still reads the placeholder, so only the balloon's part
            ' was written.
            Assert.Equal({"t3/Q235B", "...请尝试提取..."}, {Prop(app, "ZB-001 底板.ipt", "规格材料"), Prop(app, "ZB-100 机架.iam", "规格材料")})
        End Sub)
    End Sub

    <Fact>
    Public Sub Copy_puts_code_name_and_number_on_the_clipboard()
        Cad.WithCad({Path.Combine(Cad.Samples(), "ZB-001 底板.ipt")}, Sub(app)
            Find(Of Control)("LiaoHaoTextBox").Text = "100200"
            ' The material code is taken from the box as typed, and the three values are joined by
            ' tabs.
            Assert.Equal({"已将表格信息复制到剪切板"}, Click("CpInfoButton"))
            Assert.Equal("ZB-001" & vbTab & "底板" & vbTab & "100200", Clipboard.GetText())
        End Sub)
    End Sub

    <Fact>
    Public Sub Open_location_model_and_drawing()
        Dim f = Cad.Samples()
        Dim log = Path.Combine(f, "explorer.log")
        ' The panel is expected to log its explorer call to this file. The logged argument is
        ' "/select," followed by the model's path, not the drawing's.
        Environment.SetEnvironmentVariable("SELNOTRA_EXPLORER_LOG", log)
        Cad.WithCad({Path.Combine(f, "ZB-100 机架.idw")}, Sub(app)
            Click("OpenFileLocationButton")
            Assert.True(Ui.WaitFor(Function() File.Exists(log)))
            Assert.Equal("/select," & Path.Combine(f, "ZB-100 机架.iam"), File.ReadAllText(log).Trim())
            Click("OpenModelButton")
            ' Opening the model from the drawing makes the assembly active, and from there
            ' OpenIdwButton is enabled and goes back to the drawing.
            Assert.Equal("ZB-100 机架.iam", Path.GetFileName(app.ActiveDocument.FullFileName))
            Assert.True(CType(Find(Of Control)("OpenIdwButton"), Button).Enabled)
            Click("OpenIdwButton")
            Assert.Equal("ZB-100 机架.idw", Path.GetFileName(app.ActiveDocument.FullFileName))
        End Sub)
    End Sub

    <Fact>
    Public Sub Open_drawing_without_one_says_so_and_from_a_drawing_asks_for_the_Vault()
        Dim f = Cad.Samples()
        ' D-2 is a drawing of ZB-001 底板, and no drawing named after that part lies beside it.
        Dim d = Save(f, "D-2 底板图.idw", "<drawing model=""ZB-001 底板.ipt""><sheet name=""图纸:1"" width=""42"" height=""29.7""/></drawing>")
        Cad.WithCad({Path.Combine(f, "ZB-100 机架.iam"), d}, Sub(app)
            ' D-2, opened last, is active. Answering No ends after the question. Answering Yes
            ' leads to a second message once the Vault has no such drawing.
            Assert.Equal({"本地没有找到工程图文件，是否尝试从Vault中查找？"}, Click("OpenIdwButton", DialogResult.No))
            Assert.Equal({"本地没有找到工程图文件，是否尝试从Vault中查找？", "Vault中没有此工程图"}, Click("OpenIdwButton", DialogResult.Yes, DialogResult.OK))
            Window.ActivateDocument("ZB-100 机架.iam")
            File.Delete(Path.Combine(f, "ZB-100 机架.idw"))
            ' With the assembly's same-named drawing gone, the button reports the local miss and
            ' does not ask about the Vault.
            Assert.Equal({"本地模型位置没有找到工程图文件，请确认工程图文件名是否与模型一致"}, Click("OpenIdwButton"))
            Window.ActivateDocument("D-2 底板图.idw")
            Window.ActivateDocument("ZB-100 机架.iam")
            ' After switching through a drawing and back, the button is disabled, so its state is
            ' recomputed on activation.
            Assert.False(CType(Find(Of Control)("OpenIdwButton"), Button).Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub Unselect_and_double_click_reload_the_boxes()
        Dim f = Cad.Samples()
        Cad.WithCad({Path.Combine(f, "ZB-100 机架.iam"), Path.Combine(f, "ZB-100 机架.idw")}, Sub(app)
            ' Selects the first object, extracts, then selects two objects and then only `left`.
            ' DoEvents lets the queued selection handlers run before the box is read.
            Dim code = Function(doc As String, first As String, other As String, left As String) As String
                Window.ActivateDocument(doc)
                Window.SelectObjects(first)
                Click("Ti_Button")
                Window.SelectObjects(first, other)
                Window.SelectObjects(left)
                Application.DoEvents()
                Return Find(Of Control)("DaihaoTextBox").Text
            End Function
            ' one object left: an occurrence keeps what the panel shows, anything else reloads the document
            Assert.Equal("ZB-001", code("ZB-100 机架.iam", "ZB-001 底板:1", "ZB-010 支架:1", "ZB-010 支架:1"))
            ' A dimension left alone on the drawing reloads the drawing's own values.
            Assert.Equal("ZB-100", code("ZB-100 机架.idw", "球标 1 → ZB-001 底板.ipt", "尺寸 100", "尺寸 100"))
            Window.ActivateDocument("ZB-100 机架.iam")
            Window.SelectObjects("ZB-001 底板:1")
            Click("Ti_Button")
            Window.SelectObjects()
            ' Clearing the selection reloads the assembly's own values.
            Assert.True(Ui.WaitFor(Function() Find(Of Control)("DaihaoTextBox").Text = "ZB-100"))
            Find(Of Control)("DaihaoTextBox").Text = "x"
            Window.DoubleClickObjects()
            ' A double-click reloads the values even over a manual edit.
            Assert.Equal("ZB-100", Find(Of Control)("DaihaoTextBox").Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub A_drawing_without_a_model_says_so_or_keeps_the_boxes()
        Dim d = Save(Cad.Samples(), "D-3 空图.idw", "<drawing><sheet name=""图纸:1"" width=""42"" height=""29.7""><dimension value=""100""/></sheet></drawing>")
        Cad.WithCad({d}, Sub(app)
            Fill("x")
            ' Both writing and opening the model report that the drawing has no model, once each.
            Assert.Equal({"工程图中没有模型。", "工程图中没有模型。"}, Click("Write_Button").Concat(Click("OpenModelButton")))
            Window.SelectObjects("尺寸 100")
            Assert.True(Ui.WaitFor(Function() Cad.Panel.one_is_selected))
            Window.SelectObjects()
            Assert.True(Ui.WaitFor(Function() Not Cad.Panel.one_is_selected, 3)) ' the queued unselect ran to its end
            Window.DoubleClickObjects()
            ' On a drawing without a model, a double-click keeps the edited box.
            Assert.Equal("x", Find(Of Control)("DaihaoTextBox").Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub Material_button_and_label_fill_the_material_box()
        Cad.WithCad({Path.Combine(Cad.Samples(), "ZB-002 立柱.ipt")}, Sub(app)
            ' PerformClick only clicks a control that can be selected, so the hidden button is
            ' shown first.
            Find(Of Control)("ChooseMaterialButton").Visible = True
            Click("ChooseMaterialButton")
            Dim chooser = Application.OpenForms.OfType(Of CaiLiaoForm)().Single()
            Dim list = chooser.Controls.OfType(Of ListBox)().Single()
            ' The chooser lists the part's library materials, 45 then Q235B.
            Assert.Equal({"45", "Q235B"}, list.Items.Cast(Of String)())
            list.SelectedItem = "Q235B"
            chooser.Controls.OfType(Of Button)().Single().PerformClick()
            Assert.Equal("Q235B", Find(Of Control)("CailiaoTextBox").Text)
            ' Confirming fills the box and disposes the chooser.
            Assert.True(chooser.IsDisposed)
            Find(Of Control)("CailiaoTextBox").Text = "45"
            Ui.Click(Find(Of Control)("Label3"))
            ' The label click replaces the typed 45 with Q235B, the value picked in the chooser.
            Assert.Equal("Q235B", Find(Of Control)("CailiaoTextBox").Text)
        End Sub)
    End Sub
End Class
