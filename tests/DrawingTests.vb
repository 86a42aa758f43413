' Drawing jobs through the add-in (issue 6): printing, PDF/DWG export, parts lists, notes, template
' refresh, parts-list column widths, dimension texts and balloon order.
Public Class DrawingTests

    ' Raises Click as a click does (PerformClick skips hidden controls).
    Private Shared Sub Click(name As String)
        Dim c = Cad.Panel.Controls.Find(name, True).Single()
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Find(Of T)(name As String) As T
        Return CType(CObj(Cad.Panel.Controls.Find(name, True).Single()), T)
    End Function

    Private Shared Sub Tool(name As String)
        CType(Cad.Panel.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Cad.Panel), ToolStripButton).PerformClick()
    End Sub

    ''' <summary>Answers the dialogs action opens, in order: a message box with OK; an input box types the next answer
    ''' (Nothing: Cancel); a pick chooses the next answer (Nothing: Esc). Returns each dialog's text or prompt.</summary>
    Private Shared Function Dialogs(action As Action, ParamArray answers As String()) As List(Of String)
        Dim seen As New List(Of String), queue As New Queue(Of String)(answers)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso o.DialogResult = DialogResult.None).ToList()
                    If TypeOf f Is StandIn.PickDialog Then
                        seen.Add(CType(f, StandIn.PickDialog).Prompt)
                        Dim a = queue.Dequeue()
                        If a Is Nothing Then CType(f, StandIn.PickDialog).Cancel() Else CType(f, StandIn.PickDialog).Choose(a)
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        seen.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                        f.DialogResult = DialogResult.OK
                    ElseIf f.GetType() Is GetType(Form) Then ' Mono's InputBox
                        seen.Add(f.Controls.OfType(Of Label)().First().Text)
                        Dim a = queue.Dequeue()
                        If a IsNot Nothing Then f.Controls.OfType(Of TextBox)().Single().Text = a
                        f.DialogResult = If(a Is Nothing, DialogResult.Cancel, DialogResult.OK)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function

    Private Shared Function Spool(folder As String) As String()
        StandIn.PrintSpool.Folder = folder
        Dim f = Path.Combine(folder, "spool.txt")
        Return If(IO.File.Exists(f), IO.File.ReadAllLines(f), {})
    End Function

    Private Shared ReadOnly Property Drawing As StandIn.StandInDrawingDocument
        Get
            Return CType(StandIn.Host.App.Docs.Active, StandIn.StandInDrawingDocument)
        End Get
    End Property

    ' A drawing of ZB-100 机架 with the body's sheet content.
    Private Shared Function Write(folder As String, name As String, body As String) As String
        Dim f = Path.Combine(folder, name & ".idw")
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
                            Assert.Equal({"请打开工程图。", "请打开工程图。", "请打开工程图文档"}, Dialogs(Sub()
                                                                                                For Each b In {"打印A4", "打印A3", "导出DWG"}
                                                                                                    Window.ClickButton(b)
                                                                                                Next
                                                                                            End Sub))
                            Assert.Equal({"请打开零件文档", "请打开零件文档", "请打开零件文档"}, Dialogs(Sub()
                                                                                              For Each b In {"PrintA4_Button", "PrintA3_Button", "DwgOut_Button"}
                                                                                                  Click(b)
                                                                                              Next
                                                                                          End Sub))
                            app.Docs.Open(Path.Combine(folder, "ZB-002 立柱.ipt"), True)
                            Assert.Equal({"请打开工程图。", "请打开工程图。", "请打开工程图。"}, Dialogs(Sub()
                                                                                              For Each b In {"PrintA4_Button", "PrintA3_Button", "DwgOut_Button"}
                                                                                                  Click(b)
                                                                                              Next
                                                                                          End Sub))
                        End Sub)
        Assert.Empty(Spool(spoolDir))
        Assert.Empty(Directory.GetFiles(folder, "*.pdf").Concat(Directory.GetFiles(folder, "*.dwg")))
    End Sub

    <Fact>
    Public Sub Export_DWG_writes_the_PDF_then_the_DWG_beside_the_drawing()
        Dim folder = Cad.Samples(), idw = Path.Combine(folder, "ZB-100 机架.idw")
        Cad.WithCad({idw}, Sub(app)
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
        Directory.CreateDirectory(Path.ChangeExtension(idw, ".pdf")) ' the PDF cannot be written
        Cad.WithCad({idw}, Sub(app)
                               Const ask = "请手动按你的需求去导出一次dwg，后续将按此次的执行的选项进行自动导出dwg和PDF"
                               Assert.Equal({ask}, Dialogs(Sub() Window.ClickButton("导出DWG")))
                               Assert.Equal({ask}, Dialogs(Sub() Click("DwgOut_Button")))
                           End Sub)
        Assert.False(IO.File.Exists(Path.ChangeExtension(idw, ".dwg")))
    End Sub

End Class
