' Drawing jobs through the add-in: printing, PDF/DWG export, parts lists, notes, template
' refresh, parts-list column widths, dimension texts and balloon order.
Public Class DrawingTests

    ''' <summary>
    ''' Looks the control up through Cad.Find, which uses Single, so a name that matches no control
    ''' or several controls fails the test before any click happens.
    ''' </summary>
    Private Shared Sub Click(name As String)
        Ui.Click(Find(Of Control)(name))
    End Sub

    ''' <summary>
    ''' The member is fetched by its name on the panel form and cast to ToolStripButton, so a member
    ''' of another type fails here; PerformClick raises the button's Click handler without a mouse.
    ''' </summary>
    Private Shared Sub Tool(name As String)
        CType(Member(Cad.Panel, name), ToolStripButton).PerformClick()
    End Sub

    ''' <summary>Answers the dialogs action opens, in order: a message box with OK; an input box types the next answer
    ''' (Nothing: Cancel); a pick chooses the next answer (Nothing: Esc). Returns each dialog's text or prompt.</summary>
    Private Shared Function Dialogs(action As Action, ParamArray answers As String()) As List(Of String)
        ' When a caller passes a lone Nothing, VB binds it as the whole ParamArray array, so
        ' answers is Nothing; the If turns that into one Nothing answer, meaning Cancel or Esc.
        ' With no answers at all the queue is empty, and a dialog that needs an answer makes
        ' Dequeue throw.
        Dim seen As New List(Of String), queue As New Queue(Of String)(If(answers, {Nothing}))
        ' This Timer raises Tick on the UI thread's message loop, including the nested loop a
        ' modal dialog runs, so it can answer dialogs while action is still blocked inside
        ' ShowDialog.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' A dialog whose DialogResult is already set can stay in OpenForms until its modal
                ' loop returns, so only unanswered ones are taken; ToList snapshots the collection
                ' because closing forms changes it during the loop.
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso o.DialogResult = DialogResult.None).ToList()
                    If TypeOf f Is StandIn.PickDialog Then
                        ' The prompt is recorded before answering, so a pick dialog shown several
                        ' times adds its prompt once per showing, including the one closed with
                        ' Esc.
                        seen.Add(CType(f, StandIn.PickDialog).Prompt)
                        Dim a = queue.Dequeue()
                        Try
                            If a Is Nothing Then CType(f, StandIn.PickDialog).Cancel() Else CType(f, StandIn.PickDialog).Choose(a)
                        Catch ex As ArgumentException
                            ' When Choose rejects the answer with ArgumentException, the message
                            ' and every offered item go into the result so a failed assertion
                            ' shows what could have been picked; the dialog is then cancelled so
                            ' action can continue.
                            seen.Add(ex.Message & ": " & String.Join(", ", CType(f, StandIn.PickDialog).List.Items.Cast(Of Object)))
                            CType(f, StandIn.PickDialog).Cancel()
                        End Try
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        ' A message box is recognised by its type name and its text read by field
                        ' name; it is then closed with OK and consumes no answer.
                        seen.Add(CStr(Member(f, "msgbox_text")))
                        f.DialogResult = DialogResult.OK
                    ElseIf f.GetType() Is GetType(Form) Then ' Mono's InputBox
                        ' The first Label holds the prompt. An empty string is typed and confirmed
                        ' with OK, which differs from Nothing, which cancels.
                        seen.Add(f.Controls.OfType(Of Label)().First().Text)
                        Dim a = queue.Dequeue()
                        If a IsNot Nothing Then f.Controls.OfType(Of TextBox)().Single().Text = a
                        f.DialogResult = If(a Is Nothing, DialogResult.Cancel, DialogResult.OK)
                    End If
                Next
            End Sub
        ' The timer must run before action starts, because action does not return while a dialog
        ' is open.
        timer.Start()
        Try
            action()
        Finally
            ' Disposing in Finally stops the ticks even when action throws, so a later Dialogs
            ' call is not answered from this queue as well.
            timer.Dispose()
        End Try
        ' Answers left in the queue are ignored; only the texts of dialogs actually shown come
        ' back, in the order they appeared.
        Return seen
    End Function

    ''' <summary>
    ''' Points the print spool at folder and reads its spool.txt, which has one tab-separated line
    ''' per print job; with no job yet the file is missing and the result is empty. Calling it
    ''' before the run only sets the folder.
    ''' </summary>
    Private Shared Function Spool(folder As String) As String()
        StandIn.PrintSpool.Folder = folder
        Dim f = Path.Combine(folder, "spool.txt")
        Return If(IO.File.Exists(f), IO.File.ReadAllLines(f), {})
    End Function

    Private Shared ReadOnly Property Drawing As StandIn.StandInDrawingDocument
        Get
            ' The cast throws when the active document is not a drawing, so use this only while a
            ' drawing is active.
            Return CType(StandIn.Host.App.Docs.Active, StandIn.StandInDrawingDocument)
        End Get
    End Property

    ' A drawing of ZB-100 机架 with the body's sheet content.
    Private Shared Function Write(folder As String, name As String, body As String) As String
        Dim f = Path.Combine(folder, name & ".idw")
        ' This overwrites the sample drawing of the same name with one sheet of 42 by 29.7 and a
        ' title block at x 22, y 1, 18 wide and 5.6 high. Its top-right corner is therefore 22 +
        ' 18 = 40 and 1 + 5.6 = 6.6, the point where parts lists are expected.
        IO.File.WriteAllText(f, "<drawing model=""ZB-100 机架.iam""><sheet name=""图纸:1"" width=""42"" height=""29.7""><titleblock name=""GB"" x=""22"" y=""1"" width=""18"" height=""5.6""/>" & body & "</sheet></drawing>")
        Return f
    End Function

    <Fact>
    Public Sub Ribbon_prints_every_sheet_best_fit_on_the_default_printer()
        Dim folder = Cad.Samples(), idw = Path.Combine(folder, "ZB-100 机架.idw"), spoolDir = Path.Combine(folder, "spool")
        Spool(spoolDir)
        Cad.WithCad({idw}, Sub(app)
                               Window.ClickButton("打印A4")
                               Window.ClickButton("打印A3")
                           End Sub)
        ' The first spool line holds printer, paper size, scale, orientation, sheet range and
        ' file, in that order; the A3 job is the second line.
        Assert.Equal({"默认打印机", "kPaperSizeA4", "kPrintBestFitScale", "kLandscapeOrientation", "kPrintAllSheets", idw}, Spool(spoolDir)(0).Split(vbTab))
        Assert.Equal("kPaperSizeA3", Spool(spoolDir)(1).Split(vbTab)(1))
    End Sub

    <Fact>
    Public Sub Panel_prints_on_the_printer_in_the_box_and_shows_it()
        Dim folder = Cad.Samples(), idw = Path.Combine(folder, "ZB-100 机架.idw"), spoolDir = Path.Combine(folder, "spool")
        Spool(spoolDir)
        Cad.WithCad({idw}, Sub(app)
                               Dim box = Find(Of ComboBox)("Printer_ComboBox")
                               box.Text = "车间打印机"
                               Click("PrintA4_Button")
                               Assert.Equal("车间打印机", box.Text)
                               ' With the box emptied, the A3 job still goes to the printer chosen
                               ' before, and the box shows that printer again.
                               box.Text = ""
                               Click("PrintA3_Button")
                               Assert.Equal("车间打印机", box.Text)
                           End Sub)
        Assert.Equal({"车间打印机" & vbTab & "kPaperSizeA4", "车间打印机" & vbTab & "kPaperSizeA3"}, Spool(spoolDir).Select(Function(l) String.Join(vbTab, l.Split(vbTab).Take(2))))
    End Sub

    <Fact>
    Public Sub Printing_and_export_want_a_drawing()
        Dim folder = Cad.Samples(), spoolDir = Path.Combine(folder, "spool")
        Spool(spoolDir)
        Cad.WithCad({}, Sub(app)
                            ' With no document open, the ribbon and the panel report different
                            ' texts; the part opened next makes the panel give the drawing message
                            ' for all three buttons instead.
                            Assert.Equal({"请打开工程图。", "请打开工程图。", "请打开工程图文档"}, Dialogs(Sub() Array.ForEach({"打印A4", "打印A3", "导出DWG"}, AddressOf Window.ClickButton)))
                            Assert.Equal({"请打开零件文档", "请打开零件文档", "请打开零件文档"}, Dialogs(Sub() Array.ForEach({"PrintA4_Button", "PrintA3_Button", "DwgOut_Button"}, AddressOf Click)))
                            app.Docs.Open(Path.Combine(folder, "ZB-002 立柱.ipt"), True)
                            Assert.Equal({"请打开工程图。", "请打开工程图。", "请打开工程图。"}, Dialogs(Sub() Array.ForEach({"PrintA4_Button", "PrintA3_Button", "DwgOut_Button"}, AddressOf Click)))
                        End Sub)
        ' None of the refused jobs may leave a spool line, a PDF or a DWG.
        Assert.Empty(Spool(spoolDir))
        Assert.Empty(Directory.GetFiles(folder, "*.pdf").Concat(Directory.GetFiles(folder, "*.dwg")))
    End Sub

    <Fact>
    Public Sub Export_DWG_from_panel_and_ribbon_writes_the_PDF_then_the_DWG_beside_the_drawing()
        Dim folder = Cad.Samples(), idw = Path.Combine(folder, "ZB-100 机架.idw")
        Cad.WithCad({idw}, Sub(app)
                               Assert.Empty(Dialogs(Sub() Click("DwgOut_Button")))
                               Assert.True(IO.File.Exists(Path.ChangeExtension(idw, ".pdf")) AndAlso IO.File.Exists(Path.ChangeExtension(idw, ".dwg")))
                               ' Both files are deleted after the panel export, so the contents
                               ' checked after the run come from the ribbon export alone.
                               IO.File.Delete(Path.ChangeExtension(idw, ".pdf")) : IO.File.Delete(Path.ChangeExtension(idw, ".dwg"))
                               Assert.Empty(Dialogs(Sub() Window.ClickButton("导出DWG")))
                           End Sub)
        Dim pdf = IO.File.ReadAllText(Path.ChangeExtension(idw, ".pdf")), dwg = IO.File.ReadAllText(Path.ChangeExtension(idw, ".dwg"))
        Assert.StartsWith("stand-in PDF translator", pdf)
        Assert.Contains("source: " & idw, pdf)
        Assert.Contains("Sheet_Range", pdf)
        Assert.StartsWith("stand-in DWG translator", dwg)
        Assert.Contains("ZB-001 | 底板", dwg)
    End Sub

    <Fact>
    Public Sub A_failed_export_asks_for_one_manual_export()
        Dim folder = Cad.Samples(), idw = Path.Combine(folder, "ZB-100 机架.idw")
        ' A folder at the PDF's path makes writing the PDF fail, which leads to the request for
        ' one manual export.
        Directory.CreateDirectory(Path.ChangeExtension(idw, ".pdf")) ' the PDF cannot be written
        Cad.WithCad({idw}, Sub(app)
                               Const ask = "请手动按你的需求去导出一次dwg，后续将按此次的执行的选项进行自动导出dwg和PDF"
                               Assert.Equal({ask}, Dialogs(Sub() Window.ClickButton("导出DWG")))
                               Assert.Equal({ask}, Dialogs(Sub() Click("DwgOut_Button")))
                           End Sub)
        ' After the failed PDF, no DWG may be written by either button.
        Assert.False(IO.File.Exists(Path.ChangeExtension(idw, ".dwg")))
    End Sub

    <Fact>
    Public Sub Parts_list_is_placed_on_the_title_block_and_put_back_the_note_toggles()
        ' An empty body gives a drawing with no parts list, so the button must create one.
        Dim folder = Cad.Samples(), idw = Write(folder, "ZB-100 机架", "")
        Cad.WithCad({idw}, Sub(app)
                               Dim sheet = Drawing.ActiveSheetObj
                               Assert.Empty(Dialogs(Sub() Click("Partslist_Button")))
                               Dim pl = sheet.PLists.Items.Single()
                               ' The new list sits at the title block's top-right corner, 40 by
                               ' 6.6.
                               Assert.Equal({40, 6.6}, {pl.X, pl.Y})
                               Assert.Equal({"ZB-001", "ZB-010"}, pl.Rows.Select(Function(r) r.Item(2).Value))
                               ' Moving the list away checks that the align button puts it back on
                               ' the corner.
                               pl.X = 12 : pl.Y = 20
                               Click("PartslistAl_Button")
                               Assert.Equal({40, 6.6}, {pl.X, pl.Y})
                               Dim notes As New List(Of String)
                               ' Each click swaps the single note between the two texts, so three
                               ' clicks end on the first text again.
                               For i = 1 To 3
                                   Click("SurfaceTexture_Button")
                                   notes.Add(String.Join(",", sheet.Notes.Items.Select(Function(n) n.Text)))
                               Next
                               Assert.Equal({"其余加工", "其余不加工", "其余加工"}, notes)
                               ' The note sits 4 to the left of the 42-wide sheet's right edge and
                               ' 1 below its 29.7 top.
                               Assert.Equal({38, 28.7}, {sheet.Notes.Items(0).X, sheet.Notes.Items(0).Y})
                               Assert.Equal({"这是一个远古时代的明细导出功能，目前已经停止使用，请使用下面更加先进的明细导出功能"}, Dialogs(Sub() Click("PartsList_Out_Button")))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Parts_list_jobs_want_a_drawing_with_a_model_and_a_parts_list()
        Dim folder = Cad.Samples(), idw = Write(folder, "ZB-100 机架", "")
        ' This drawing names no model, which is what the parts list button refuses.
        IO.File.WriteAllText(Path.Combine(folder, "空白.idw"), "<drawing><sheet name=""图纸:1"" width=""42"" height=""29.7""><titleblock name=""GB"" x=""22"" y=""1"" width=""18"" height=""5.6""/></sheet></drawing>")
        Cad.WithCad({idw}, Sub(app)
                               Assert.Equal({"工程图中没有明细表。"}, Dialogs(Sub() Click("PartslistAl_Button")))
                               app.Docs.Open(Path.Combine(folder, "空白.idw"), True)
                               Assert.Equal({"工程图中没有模型。"}, Dialogs(Sub() Click("Partslist_Button")))
                               app.Docs.Open(Path.Combine(folder, "ZB-002 立柱.ipt"), True)
                               Assert.Equal({"请打开工程图。", "请打开工程图。", "请打开工程图。", "请打开工程图。"}, Dialogs(Sub() Array.ForEach({"Partslist_Button", "PartslistAl_Button", "SurfaceTexture_Button", "UpdateIdwTemplate_Button"}, AddressOf Click)))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Template_refresh_copies_title_block_and_standard_then_renews_the_parts_list()
        Dim folder = Cad.Samples(), idw = Path.Combine(folder, "ZB-100 机架.idw")
        Cad.WithCad({idw}, Sub(app)
                               Dim sheet = Drawing.ActiveSheetObj, old = sheet.PLists.Items.Single()
                               ' The old list is moved so the check below can show that a new list
                               ' was placed on the corner, not the old one kept.
                               old.X = 5
                               Assert.Equal({"更新完成！"}, Dialogs(Sub() Click("UpdateIdwTemplate_Button")))
                               Assert.Equal("企业标题栏", sheet.TB.Def.Name)
                               Assert.Equal({"企业标准", "1"}, {Drawing.Styles.Active.Name, CStr(Drawing.Styles.Active.UpdatedFromGlobal)})
                               Dim pl = sheet.PLists.Items.Single()
                               Assert.NotSame(old, pl)
                               Assert.Equal({40, 6.6}, {pl.X, pl.Y})
                               ' The template drawing used for the copy must not stay open
                               ' afterwards.
                               Assert.DoesNotContain(app.Docs.All, Function(d) d.FullFileName.EndsWith("template.idw"))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Column_widths_show_in_mm_and_apply_in_cm()
        Dim folder = Cad.Samples()
        Dim idw = Write(folder, "ZB-100 机架", "<partslist x=""40"" y=""6.6""><column title=""序号"" width=""1""/><column title=""代          号"" width=""5.2""/><column title=""名     称"" width=""3.6""/><column title=""数量"" width=""1""/>" &
                        "<column title=""材   料"" width=""2.8""/><column title=""单重"" width=""1""/><column title=""总计"" width=""1""/><column title=""备 注"" width=""2""/><column title=""图号"" width=""3""/></partslist>")
        Cad.WithCad({idw}, Sub(app)
                               Dim boxes = {"Daihao_Nud", "Mingcheng_Nud", "Cailiao_Nud", "Beizhu_Nud"}.Select(Function(n) Find(Of NumericUpDown)(n)).ToArray()
                               Dim state = Find(Of RichTextBox)("Partslist_state_RichTextBox")
                               Dim widths = Function() String.Join(" ", Drawing.ActiveSheetObj.PLists.Items(0).Cols.Items.Select(Function(c) c.Width))
                               ' The boxes show the centimetre widths in millimetres, so 5.2, 3.6,
                               ' 2.8 and 2 become 52, 36, 28 and 20.
                               Assert.Equal({"52", "36", "28", "20"}, boxes.Select(Function(b) b.Text))
                               Assert.Equal({"当前列宽", "Green"}, {state.Text, state.BackColor.Name})
                               boxes(0).Text = "50"
                               ' The boxes total 136. Typing 50 leaves 134 and the state shows 2
                               ' in red; later 30 in the last box gives 146 and -10, and going
                               ' back to 20 gives 0 in green.
                               Assert.Equal({"2", "Red"}, {state.Text, state.BackColor.Name})
                               Click("Apply_pl_Button")
                               ' The applied width is the box value divided by 10, so 50 becomes
                               ' 5. The columns without a box get the fixed widths shown, such as
                               ' 0.8 for the first column and 1.4 for the sixth and seventh.
                               Assert.Equal("0.8 5 3.6 0.8 2.8 1.4 1.4 2 3", widths())
                               Click("Default_pl_Button")
                               Assert.Equal({"52", "36", "28", "20"}, boxes.Select(Function(b) b.Text))
                               Assert.Equal({"默认值", "Green"}, {state.Text, state.BackColor.Name})
                               boxes(3).Text = "30"
                               Assert.Equal({"-10", "Red"}, {state.Text, state.BackColor.Name})
                               boxes(3).Text = "20"
                               Assert.Equal({"0", "Green"}, {state.Text, state.BackColor.Name})
                               Click("Button1")
                               ' Button1 ignores the boxes, which still read 52, 36, 28 and 20,
                               ' and applies its own set: 4, 4.4, 3.8 and 2 for the boxed columns.
                               Assert.Equal("0.8 4 4.4 0.8 3.8 1 1.2 2 3", widths())
                               Drawing.ActiveSheetObj.PLists.Items(0).Cols.Items(1).Width = 4.5
                               Click("Current_pl_Button")
                               ' Reading back takes the sheet's width, 4.5, times 10.
                               Assert.Equal({"45", "当前列宽"}, {boxes(0).Text, state.Text})
                               app.Docs.Open(Path.Combine(folder, "ZB-002 立柱.ipt"), True)
                               Const notDrawing = "The Selected document Is Not a drawing document please select a drawing document And continue"
                               ' The same message appears with a part active and, below, with
                               ' every document closed.
                               Assert.Equal({notDrawing, notDrawing, notDrawing}, Dialogs(Sub() Array.ForEach({"Current_pl_Button", "Apply_pl_Button", "Button1"}, AddressOf Click)))
                               For Each d In app.Docs.All.ToList()
                                   app.Docs.CloseDocument(d)
                               Next
                               Assert.Equal({notDrawing, notDrawing, notDrawing}, Dialogs(Sub() Array.ForEach({"Current_pl_Button", "Apply_pl_Button", "Button1"}, AddressOf Click)))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Dimension_texts_get_a_tolerance_or_a_quantity_prefix()
        Dim folder = Cad.Samples(), idw = Write(folder, "ZB-100 机架", "<dimension value=""100""/><dimension value=""50""/>")
        Cad.WithCad({idw}, Sub(app)
                               Dim dims = Drawing.ActiveSheetObj.Dimensions
                               ' The quantity 2 put in front of the picked 100 gives the text
                               ' 2-100, while the other button adds ±0.5 to the picked 50.
                               Assert.Equal({"输入数量", "选择尺寸标注"}, Dialogs(Sub() Tool("ToolStripButton3"), "2", "尺寸 100"))
                               Assert.Equal({"选择尺寸标注"}, Dialogs(Sub() Tool("ToolStripButton2"), "尺寸 50"))
                               Assert.Equal({"尺寸 2-100", "尺寸 50±0.5"}, dims.Select(Function(d) d.ToString()))
                               ' An empty quantity, a cancelled quantity, or Esc at either pick
                               ' ends the job without touching a dimension, as the unchanged texts
                               ' below show.
                               Assert.Equal({"输入数量"}, Dialogs(Sub() Tool("ToolStripButton3"), ""))
                               Assert.Equal({"输入数量"}, Dialogs(Sub() Tool("ToolStripButton3"), Nothing))
                               Assert.Equal({"输入数量", "选择尺寸标注"}, Dialogs(Sub() Tool("ToolStripButton3"), "3", Nothing))
                               Assert.Equal({"选择尺寸标注"}, Dialogs(Sub() Tool("ToolStripButton2"), Nothing))
                               Assert.Equal({"尺寸 2-100", "尺寸 50±0.5"}, dims.Select(Function(d) d.ToString()))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Balloon_order_numbers_the_picked_balloons_and_sorts_the_parts_list()
        Dim folder = Cad.Samples()
        Dim idw = Write(folder, "ZB-100 机架", "<partslist x=""40"" y=""6.6""><column title=""序号"" width=""0.8""/><column title=""代          号"" width=""5.2""/></partslist><balloon file=""ZB-001 底板.ipt""/><balloon file=""ZB-010 支架.iam""/>")
        Cad.WithCad({idw}, Sub(app)
                               Dim sheet = Drawing.ActiveSheetObj
                               ' Numbering starts at 1, and the balloons are picked in reverse
                               ' order, so the second balloon gets 1 and the first gets 2; the
                               ' final Nothing presses Esc to finish.
                               Dim seen = Dialogs(Sub() Window.ClickButton("序号排序"), "1", "球标 2 → ZB-010 支架.iam", "球标 1 → ZB-001 底板.ipt", Nothing)
                               Assert.Equal({"请输入初始序号（必须为整数）：", "请选择一个 Balloon，按 Esc 键完成", "请选择一个 Balloon，按 Esc 键完成", "请选择一个 Balloon，按 Esc 键完成"}, seen)
                               ' Overrides are listed in sheet order, first balloon then second,
                               ' hence 2 then 1; the parts list rows are sorted by those numbers.
                               Assert.Equal({"2", "1"}, sheet.Balloons.Select(Function(b) b.Sets.Items(0).Override))
                               Assert.Equal({"1|ZB-010", "2|ZB-001"}, sheet.PLists.Items(0).Rows.Select(Function(r) r.Item(1).Value & "|" & r.Item(2).Value))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Balloon_order_refuses_a_bad_start_and_a_drawing_without_parts_list()
        Dim folder = Cad.Samples(), idw = Write(folder, "ZB-100 机架", "<balloon file=""ZB-001 底板.ipt""/>")
        Cad.WithCad({}, Sub(app)
                            ' With no document open, the job stops with the first message and asks
                            ' for no start number.
                            Assert.Equal({"请打开装配体文档"}, Dialogs(Sub() Window.ClickButton("序号排序")))
                            app.Docs.Open(idw, True)
                            ' A non-integer start is rejected with a message; an empty start ends
                            ' the job silently.
                            Assert.Equal({"请输入初始序号（必须为整数）：", "输入无效，请输入有效的数字。"}, Dialogs(Sub() Window.ClickButton("序号排序"), "一"))
                            Assert.Equal({"请输入初始序号（必须为整数）："}, Dialogs(Sub() Window.ClickButton("序号排序"), ""))
                            ' Without a parts list, the job reports this only after picking ends,
                            ' and the balloon keeps an empty override.
                            Assert.Equal({"请输入初始序号（必须为整数）：", "请选择一个 Balloon，按 Esc 键完成", "工程图中没有明细表。"}, Dialogs(Sub() Window.ClickButton("序号排序"), "1", Nothing))
                            Assert.Equal("", Drawing.ActiveSheetObj.Balloons(0).Sets.Items(0).Override)
                        End Sub)
    End Sub

End Class
