Imports System.Reflection
Imports Newtonsoft.Json

' The parts-list server jobs through the add-in: sync, data extraction, total list with
' Excel export, stock, material codes, the Vault, the version label.
Public Class ServerJobTests
    ''' <summary>
    ''' These flags reach non-public instance members: DataGridView.OnCellMouseDown, the panel's
    ''' Load handler, BomForm's private methods and FormCollection.Remove.
    ''' </summary>
    Private Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Searches the owner's whole control tree. Single throws unless exactly one control has the
    ''' name.
    ''' </summary>
    Private Shared Function Find(owner As Control, name As String) As Object
        Return owner.Controls.Find(name, True).Single()
    End Function

    Private Shared Sub Press(owner As Control, name As String)
        CType(Find(owner, name), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Reads what the server holds for a model path from /inv/ and deserializes it. The result is
    ''' Nothing for a model that was never sent.
    ''' </summary>
    Private Shared Function Stored(path As String) As Mingxi
        Return JsonConvert.DeserializeObject(Of Mingxi)(DORDERIXModule.GetData(Services.Url & "/inv/", path))
    End Function

    ' A drawing of ZB-010 支架 whose parts list has only 序号 and 代号.
    Private Shared Function SubDrawing(folder As String) As String
        Dim f = Path.Combine(folder, "ZB-010 支架.idw")
        ' This parts list has no 名称 column, so rows sent from it have an empty mingcheng. The 代号
        ' title holds inner spaces.
        IO.File.WriteAllText(f, "<drawing model=""ZB-010 支架.iam""><sheet name=""图纸:1"" width=""42"" height=""29.7""><titleblock name=""GB"" x=""22"" y=""1"" width=""18"" height=""5.6""/>" &
                             "<partslist x=""40"" y=""6.6""><column title=""序号"" width=""0.8""/><column title=""代          号"" width=""5.2""/></partslist></sheet></drawing>")
        Return f
    End Function

    ' A right click on a grid cell.
    Private Shared Sub RightClick(grid As DataGridView, column As Integer, row As Integer)
        ' Calls the protected OnCellMouseDown directly with a right-button event at offset 0,0, so
        ' the grid's right-click handling runs without a real mouse.
        GetType(DataGridView).GetMethod("OnCellMouseDown", Hidden).Invoke(grid, {New DataGridViewCellMouseEventArgs(column, row, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
    End Sub

    Private Shared Function Active(app As StandIn.StandInApplication) As String
        Return Path.GetFileName(app.ActiveDocument.FullFileName)
    End Function

    Private Shared Function Rows(grid As DataGridView, column As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(column).Value)).ToArray()
    End Function

    <Fact>
    Public Sub Sync_posts_the_drawings_parts_list_and_asks_before_overwriting()
        Dim folder = Cad.Samples(), asm = Path.Combine(folder, "ZB-100 机架.iam")
        Const ask = "服务器中已经存在此明细，是否将表格中的数据覆盖更新到服务器？"
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")}, Sub(app)
            Dim sync As Control = Find(Cad.Panel, "syn_mx_Button"), expand As CheckBox = Find(Cad.Panel, "zhankai_CheckBox")
            ' Unchecked, the expand flag is sent as 否.
            expand.Checked = False
            ' The first sync of a model the server does not have asks nothing and reports success.
            Assert.Equal({"成功发送到服务器"}, Ui.Answering(Sub() Click(sync)))
            Assert.Equal("当前明细在线", CType(Find(Cad.Panel, "state_Label"), Label).Text)
            Dim mx = Stored(asm)
            Assert.Equal({"否", "ZB-100"}, {mx.zhankai, mx.daihao})
            ' Rows follow the drawing's parts list, and only the sub-assembly row is expandable.
            Assert.Equal({"ZB-001", "ZB-010"}, mx.mxl.Select(Function(r) r.daihao))
            Assert.Equal({False, True}, mx.mxl.Select(Function(r) r.expandable))

            expand.Checked = True
            ' Now the entry exists, so sync asks before overwriting. No keeps the server's 否.
            Assert.Equal({ask}, Ui.Answering(Sub() Click(sync), DialogResult.No))
            Assert.Equal("否", Stored(asm).zhankai)
            ' Yes overwrites, and OK closes the success message.
            Assert.Equal({ask, "成功发送到服务器"}, Ui.Answering(Sub() Click(sync), DialogResult.Yes, DialogResult.OK))
            Assert.Equal("是", Stored(asm).zhankai)

            ' A server path that does not exist makes the server reply "not found", and that reply
            ' is shown after the overwrite question. Finally puts the URL back for later tests.
            SELNOTRA.Globals.BomServerUrl = Services.Url & "/none"
            Try
                Assert.Equal({ask, "not found"}, Ui.Answering(Sub() Click(sync), DialogResult.Yes, DialogResult.OK))
            Finally
                SELNOTRA.Globals.BomServerUrl = Services.Url
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub Data_extraction_lists_the_subassemblies_and_sends_the_ticked_ones()
        Dim folder = Cad.Samples(), subAsm = Path.Combine(folder, "ZB-010 支架.iam")
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")}, Sub(app)
            Click(Find(Cad.Panel, "Ti_ZMX_Button"))
            ' Ti_ZMX_Button opens a BomForm, and Single requires it to be the only one.
            Dim form = Application.OpenForms.OfType(Of BomForm)().Single()
            Try
                Assert.Equal("ZB-100 机架", CType(Find(form, "zhudaihao_TextBox"), TextBox).Text)
                Assert.Equal("服务器中不存在此明细", CType(Find(form, "state_TextBox"), TextBox).Text)
                Dim grid As DataGridView = Find(form, "MxbDataGridView")
                ' Loading lists only sub-assemblies, so there is one row, ZB-010, with its item
                ' number 2 from the parts list.
                Assert.Equal({"数据提取操作完成"}, Ui.Answering(Sub() Press(form, "Load_iam_Button")))
                Assert.Equal({"2"}, Rows(grid, "xuhao"))
                Assert.Equal({"ZB-010", "支架", "组件", "1.6", "2", Nothing, "服务器中不存在此明细", "否", ""},
                             {"daihao", "mingcheng", "cailiao", "zhongliang", "shuliang", "idw", "state", "zhankai", "addtime"}.Select(Function(c) CStr(grid(c, 0).Value)))
                ' A row the server lacks starts ticked.
                Assert.True(CBool(grid("check", 0).Value))

                ' The two buttons untick and tick every row.
                Press(form, "unselect_all_Button")
                Assert.False(CBool(grid("check", 0).Value))
                Press(form, "all_select_Button")
                Assert.Equal({"操作完成"}, Ui.Answering(Sub() Press(form, "Send_to_server_Button")))
                Assert.Equal({"已发送", "已发送"}, {CType(Find(form, "state_TextBox"), TextBox).Text, CStr(grid("state", 0).Value)})
                Dim mx = Stored(subAsm)
                ' The stored sub-list numbers its child as 2.1 under parent item 2.
                Assert.Equal({"2.1"}, mx.mxl.Select(Function(r) r.xuhao))
                Assert.Equal({"立柱"}, mx.mxl.Select(Function(r) r.mingcheng))

                Ui.Answering(Sub() Press(form, "Load_iam_Button"))
                ' After reloading, the row shows the server entry with its time and comes
                ' unticked, so only rows the server lacks start ticked.
                Assert.Equal("服务器中已存在此明细", CStr(grid("state", 0).Value))
                Assert.NotEqual("", CStr(grid("addtime", 0).Value))
                Assert.False(CBool(grid("check", 0).Value))

                grid.CurrentCell = grid("daihao", 0)
                ' The row's open command opens the sub-assembly model.
                Member(form, "打开ToolStripMenuItem").PerformClick()
                Assert.Contains("ZB-010 支架.iam", Window.DocumentNames)
            Finally
                ' Closing in Finally keeps a failing test from leaving a form that would break
                ' later Single lookups.
                form.Close()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub Data_extraction_sends_a_row_from_its_Vault_drawing_and_refuses_another_drawing()
        ' Copying the sub-drawing under Services.Data/vault is what makes it count as a Vault
        ' drawing.
        Dim folder = Cad.Samples(), drawing = SubDrawing(folder), vault = Path.Combine(Services.Data, "vault", "ZB-010 支架.idw")
        Directory.CreateDirectory(Path.GetDirectoryName(vault))
        IO.File.Copy(drawing, vault, True)
        Try
            Cad.WithCad({drawing, Path.Combine(folder, "ZB-100 机架.idw")}, Sub(app)
                Click(Find(Cad.Panel, "Ti_ZMX_Button"))
                Dim form = Application.OpenForms.OfType(Of BomForm)().Single()
                Try
                    ' With send_mainMX unticked, the main assembly is not sent, and its Stored
                    ' result stays Nothing.
                    CType(Find(form, "send_mainMX_CheckBox"), CheckBox).Checked = False
                    Ui.Answering(Sub() Press(form, "Load_iam_Button"))
                    Dim grid As DataGridView = Find(form, "MxbDataGridView")
                    ' idw reads 是 because the Vault holds the sub-assembly's drawing.
                    Assert.Equal("是", CStr(grid("idw", 0).Value))
                    Assert.Equal({"操作完成"}, Ui.Answering(Sub() Press(form, "Send_to_server_Button")))
                    Assert.Equal("已发送", CStr(grid("state", 0).Value))
                    Assert.Null(Stored(Path.Combine(folder, "ZB-100 机架.iam")))
                    Dim mx = Stored(Path.Combine(folder, "ZB-010 支架.iam"))
                    Assert.Equal({"ZB-010", "否"}, {mx.daihao, mx.zhankai})
                    ' The row comes from the Vault drawing's list, which has no name column, so
                    ' mingcheng is empty and numbering starts at 1.
                    Assert.Equal({"1|ZB-002|"}, mx.mxl.Select(Function(r) r.xuhao & "|" & r.daihao & "|" & r.mingcheng))

                    grid.CurrentCell = grid("daihao", 0)
                    Member(form, "打开ToolStripMenuItem").PerformClick()
                    Assert.Equal("ZB-010 支架.idw", Active(app))
                    ' Once the row's drawing is active, sending refuses because the active
                    ' document no longer matches the form's main code.
                    Assert.Equal({"当前活动文档与主代号名称显示的不一致，请回到总成图文档"}, Ui.Answering(Sub() Press(form, "Send_to_server_Button")))
                Finally
                    form.Close()
                End Try
            End Sub)
        Finally
            ' Deleting the copy restores an empty Vault for other tests even when the test fails.
            IO.File.Delete(vault)
        End Try
    End Sub

    <Fact>
    Public Sub Data_extraction_and_total_list_say_a_drawing_has_no_model()
        Dim folder = Cad.Samples(), drawing = Path.Combine(folder, "空白.idw")
        IO.File.WriteAllText(drawing, "<drawing><sheet name=""图纸:1"" width=""42"" height=""29.7""/></drawing>")
        Cad.WithCad({drawing}, Sub(app)
            For Each button In {"Ti_ZMX_Button", "check_zcmx_Button"}
                ' Both the extraction and the total list report the missing model once.
                Assert.Equal({"工程图中没有模型。"}, Ui.Answering(Sub() Click(Find(Cad.Panel, button))))
            Next
            ' Each form closed itself during Load, which is why both show as disposed.
            Assert.True(Application.OpenForms.OfType(Of BomForm)().Single().IsDisposed)
            Assert.True(Application.OpenForms.OfType(Of BOM_ZONG_C_Form)().Single().IsDisposed)
            ' Mono keeps a form closed in its Load in OpenForms; the other tests look for the one open window.
            For Each closed In Application.OpenForms.Cast(Of Form).Where(Function(f) f.IsDisposed).ToList()
                ' Remove is not public on FormCollection, so reflection is used. ToList copies
                ' first so that OpenForms is not changed while it is enumerated.
                GetType(FormCollection).GetMethod("Remove", Hidden).Invoke(Application.OpenForms, {closed})
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub Total_list_loads_switches_rows_and_exports_to_Excel()
        Dim folder = Cad.Samples(), drawing = SubDrawing(folder)
        Cad.WithCad({drawing, Path.Combine(folder, "ZB-100 机架.idw")}, Sub(app)
            Dim sync As Control = Find(Cad.Panel, "syn_mx_Button")
            Click(Find(Cad.Panel, "check_zcmx_Button"))
            Dim form = Application.OpenForms.OfType(Of BOM_ZONG_C_Form)().Single()
            Try
                ' The total list shows only the main code, without the name.
                Assert.Equal("ZB-100", CType(Find(form, "TextBox1"), TextBox).Text)
                Dim load As Button = Find(form, "Button1"), grid As DataGridView = Find(form, "MxbDataGridView")
                ' Before any sync, loading finds nothing.
                Assert.Equal({"没有找到结果"}, Ui.Answering(Sub() load.PerformClick()))
                Ui.Answering(Sub() Click(sync), DialogResult.Yes, DialogResult.OK)
                load.PerformClick()
                Dim toggle As ToolStripMenuItem = Member(form, "T2ToolStripMenuItem")
                ' A right click on the ZB-010 row offers 设置展开. The toggle fails because the server
                ' does not yet hold that sub-assembly's list.
                RightClick(grid, 1, 1)
                Assert.Equal("设置展开", toggle.Text)
                Assert.Equal({"无法在数据库中查询到选定的明细"}, Ui.Answering(Sub() toggle.PerformClick()))
                Window.ActivateDocument("ZB-010 支架.idw")
                ' Syncing from the sub-drawing stores ZB-010's list, then the main drawing is
                ' reactivated.
                Ui.Answering(Sub() Click(sync), DialogResult.Yes, DialogResult.OK)
                Window.ActivateDocument("ZB-100 机架.idw")

                load.PerformClick()
                ' The sub-assembly now unfolds under item 2: its child is 2.1 and its fuxiang is
                ' 2.
                Assert.Equal({"1", "2", "2.1"}, Rows(grid, "xuhao"))
                Assert.Equal({"", "", "2"}, Rows(grid, "fuxiang"))
                Assert.Equal("总行数： 3", CType(Find(form, "count_Label"), Label).Text)
                ' Only the expanded sub-assembly row is painted red and given the context menu.
                Assert.Equal({False, True, False}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.BackColor = Color.Red AndAlso r.ContextMenuStrip IsNot Nothing))
                ' A right click on a row of a two-row selection: the menu acts on the clicked row, and the selection stays.
                grid.CurrentCell = grid(1, 0)
                grid.Rows(0).Selected = True
                grid.Rows(1).Selected = True
                RightClick(grid, 1, 1)
                ' The clicked row is expanded, so the toggle now offers 取消展开.
                Assert.Equal("取消展开", toggle.Text)
                Assert.Equal(2, grid.SelectedRows.Count)
                ' Collapsing shows no message, drops the 2.1 row and stores 否 on the server.
                Assert.Empty(Ui.Answering(Sub() toggle.PerformClick()))
                Assert.Equal({"1", "2"}, Rows(grid, "xuhao"))
                Assert.Equal("否", Stored(Path.Combine(folder, "ZB-010 支架.iam")).zhankai)
                RightClick(grid, 1, 1)
                Assert.Equal("设置展开", toggle.Text)
                ' T1 opens the clicked row's drawing.
                Member(form, "T1ToolStripMenuItem").PerformClick()
                Assert.Equal("ZB-010 支架.idw", Active(app))

                Window.ActivateDocument("ZB-100 机架.idw")
                Dim book = Path.Combine(folder, "ZB-100 机架.xlsx")
                ' The workbook is named after the active main drawing and placed in the same
                ' folder.
                Assert.Equal({"已导出到：" & book}, Ui.Answering(Sub() Press(form, "daochu_Button")))
                ' Excel is late-bound through COM, and cell indexes are 1-based with row 1 holding
                ' the titles.
                Dim excel = CreateObject("Excel.Application")
                Dim sheet = excel.Workbooks.Open(book).Worksheets(1)
                Assert.Equal({"序号", "1", "2", "代号", "ZB-001", "ZB-010"}, {sheet.Cells(1, 1).Value, sheet.Cells(2, 1).Value, sheet.Cells(3, 1).Value, sheet.Cells(1, 2).Value, sheet.Cells(2, 2).Value, sheet.Cells(3, 2).Value})
                ' Column 11 carries the full model path for the ZB-010 row.
                Assert.Equal(Path.Combine(folder, "ZB-010 支架.iam"), sheet.Cells(3, 11).Value)
                ' Quit ends the Excel instance the test started.
                excel.Quit()
            Finally
                form.Close()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub Material_code_and_stock_come_from_the_server()
        Dim folder = Cad.Samples()
        Cad.WithCad({Path.Combine(folder, "ZB-010 支架.iam"), Path.Combine(folder, "ZB-002 立柱.ipt"), Path.Combine(folder, "ZB-001 底板.ipt")}, Sub(app)
            Dim code As TextBox = Find(Cad.Panel, "LiaoHaoTextBox"), fetch As Control = Find(Cad.Panel, "OnlyLiaohaoButton"), stock As Control = Find(Cad.Panel, "Label14")
            Click(fetch)
            ' The code is fetched for the active document, ZB-001 底板, opened last.
            Assert.Equal("100200", code.Text)
            Assert.Equal({"库存 12 件"}, Ui.Answering(Sub() Click(stock)))
            Window.ActivateDocument("ZB-002 立柱.ipt")
            Click(fetch)
            Assert.Equal("100201", code.Text)
            Assert.Equal({"库存 0 件，在途 5 件"}, Ui.Answering(Sub() Click(stock)))
            code.Text = "999"
            ' A code with no stock record gives its own message.
            Assert.Equal({"没有此物料的库存信息"}, Ui.Answering(Sub() Click(stock)))
            Window.ActivateDocument("ZB-010 支架.iam")
            Click(fetch)
            Assert.Equal("", code.Text)
            ' The assembly has no code, so the box is empty and the stock click shows nothing.
            Assert.Empty(Ui.Answering(Sub() Click(stock)))
        End Sub)
    End Sub

    <Fact>
    Public Sub Open_drawing_fetches_it_from_the_Vault_when_none_is_beside_the_model()
        Dim folder = Cad.Samples(), vault = Path.Combine(Services.Data, "vault", "ZB-010 支架.idw")
        Dim other = Path.Combine(folder, "装配图.idw")
        ' The sub-drawing is renamed so no drawing named after ZB-010 支架 lies beside the model,
        ' while its content still points at that model.
        IO.File.Move(SubDrawing(folder), other)
        Const ask = "本地没有找到工程图文件，是否尝试从Vault中查找？"
        Try
            Cad.WithCad({other}, Sub(app)
                Dim open As Control = Find(Cad.Panel, "OpenIdwButton")
                Assert.Equal({ask}, Ui.Answering(Sub() Click(open), DialogResult.No))
                Assert.Equal({ask, "Vault中没有此工程图"}, Ui.Answering(Sub() Click(open), DialogResult.Yes, DialogResult.OK))
                ' An empty Vault copies nothing beside the model.
                Assert.False(IO.File.Exists(Path.Combine(folder, "ZB-010 支架.idw")))
                Directory.CreateDirectory(Path.GetDirectoryName(vault))
                IO.File.Copy(other, vault, True)
                ' With the drawing in the Vault, Yes copies it beside the model and opens it, with
                ' no further message.
                Assert.Equal({ask}, Ui.Answering(Sub() Click(open), DialogResult.Yes))
                Assert.Equal("ZB-010 支架.idw", Active(app))
                Assert.True(IO.File.Exists(Path.Combine(folder, "ZB-010 支架.idw")))
            End Sub)
        Finally
            IO.File.Delete(vault)
        End Try
    End Sub

    <Fact>
    Public Sub Version_label_shows_an_update_the_current_version_or_no_answer()
        Dim saved = SELNOTRA.Globals.latestVersionApiUrl, versionFile = Path.Combine(Services.Data, "version.json")
        ' Both the global URL and the file's original text are restored in Finally.
        Dim current = DORDERIXModule.GetAssemblyVersion(), savedVersion = IO.File.ReadAllText(versionFile)
        SELNOTRA.Globals.latestVersionApiUrl = Services.Url & "/api/latest-version/"
        ' A latest version far above the current one makes the label show an update, in red.
        IO.File.WriteAllText(versionFile, "{""latest_version"": ""99.0.0.0""}")
        Try
            Cad.WithCad({}, Sub(app)
                Dim label = CType(Find(Cad.Panel, "StatusStrip1"), StatusStrip).Items("ToolStripStatusLabel2")
                Assert.True(Ui.WaitFor(Function() label.Text = "可更新"))
                Assert.Equal(Color.Red, label.ForeColor)
                ' The panel's Load asks again: the same version, then no answer.
                Dim reload = Function()
                                 ' Clearing the label first means the wait ends only once the
                                 ' re-run check writes it again.
                                 label.Text = ""
                                 Cad.Panel.GetType().GetMethod("DORDERIXForm_Load", Hidden).Invoke(Cad.Panel, {Cad.Panel, EventArgs.Empty})
                                 Ui.WaitFor(Function() label.Text <> "")
                                 Return label.Text
                             End Function
                IO.File.WriteAllText(versionFile, "{""latest_version"": """ & current & """}")
                Assert.Equal("Ver: " & current, reload())
                Assert.Equal(SystemColors.ControlText, label.ForeColor)
                ' An API path that does not exist still leaves the current version shown.
                SELNOTRA.Globals.latestVersionApiUrl = Services.Url & "/none/"
                Assert.Equal("Ver: " & current, reload())
            End Sub)
        Finally
            SELNOTRA.Globals.latestVersionApiUrl = saved
            IO.File.WriteAllText(versionFile, savedVersion)
        End Try
    End Sub

    <Fact>
    Public Sub Sending_marks_the_rows_the_server_refuses()
        Dim folder = Cad.Samples()
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")}, Sub(app)
            Click(Find(Cad.Panel, "Ti_ZMX_Button"))
            Dim form = Application.OpenForms.OfType(Of BomForm)().Single()
            Dim send As Button = Find(form, "Send_to_server_Button"), grid As DataGridView = Find(form, "MxbDataGridView")
            Try
                Ui.Answering(Sub() Press(form, "Load_iam_Button"))
                SELNOTRA.Globals.BomServerUrl = Services.Url & "/none"
                Try
                    ' The failing server's reply comes first, then the usual completion message.
                    Assert.Equal({"not found", "操作完成"}, Ui.Answering(Sub() send.PerformClick()))
                Finally
                    SELNOTRA.Globals.BomServerUrl = Services.Url
                End Try
                ' The failed row is marked 发送失败, and the header keeps the server state it had
                ' before.
                Assert.Equal({"服务器中不存在此明细", "发送失败"}, {CType(Find(form, "state_TextBox"), TextBox).Text, CStr(grid("state", 0).Value)})
            Finally
                form.Close()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub Vault_answers_from_what_exists()
        Dim folder = Cad.Samples(), vault = Path.Combine(Services.Data, "vault", "ZB-010 支架.idw")
        Dim check As New Cls_OpenVault
        ' An existing local file answers 是, a missing one answers Nothing.
        Assert.Equal("是", check.Check_file_exist_by_path(Path.Combine(folder, "ZB-100 机架.idw")))
        Assert.Null(check.Check_file_exist_by_path(Path.Combine(folder, "ZB-010 支架.idw")))
        Assert.False(check.VaultIdwExist(Path.Combine(folder, "ZB-010 支架.idw")))
        Directory.CreateDirectory(Path.GetDirectoryName(vault))
        IO.File.Copy(Path.Combine(folder, "ZB-100 机架.idw"), vault, True)
        Try
            Assert.True(check.VaultIdwExist(Path.Combine(folder, "ZB-010 支架.idw")))
            ' VaultIdwExist matches on the file name alone, so another folder still finds it.
            Assert.True(check.VaultIdwExist("/elsewhere/ZB-010 支架.idw"))
            Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")},
                        Sub(app) Assert.Equal({"当前文档是工程图"}, Ui.Answering(Sub() check.Open_idw_from_Vault(app.ActiveDocument))))
        Finally
            IO.File.Delete(vault)
        End Try
    End Sub

    <Fact>
    Public Sub Expanding_the_parts_list_follows_the_expand_flag_the_server_holds()
        Dim folder = Cad.Samples(), subAsm = Path.Combine(folder, "ZB-010 支架.iam")
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")}, Sub(app)
            ' PartsLists is 1-based, so this is the active sheet's first parts list.
            Dim list = CType(app.ActiveDocument, Inventor.DrawingDocument).ActiveSheet.PartsLists(1)
            Using form As New BomForm
                Dim expand = Function()
                                 ' Each call counts the rows after expanding, then collapses row 2
                                 ' again so the next call starts from two rows.
                                 GetType(BomForm).GetMethod("Expand_partslist", Hidden).Invoke(form, Nothing)
                                 Dim count = list.PartsListRows.Count
                                 If count > 2 Then list.PartsListRows(2).Expanded = False
                                 Return count
                             End Function
                ' With no server entry for ZB-010, the row is expanded.
                Assert.Equal(3, expand())
                DORDERIXModule.PostData(Services.Url & "/inv/", JsonConvert.SerializeObject(New Mingxi With {.daihao = "ZB-010", .path = subAsm, .zhankai = "否"}))
                ' A stored 否 keeps the row folded, and Set_zhankai then turns expansion back on.
                Assert.Equal(2, expand())
                DORDERIXModule.Set_zhankai(New ZCMingxi With {.path = subAsm})
                Assert.Equal(3, expand())
                ' SilentOperation is back to False after the expansion pass.
                Assert.False(app.SilentOperation)
                ' Collapsing folds the expanded row back, though its child rows go during the pass.
                GetType(BomForm).GetMethod("Expand_partslist", Hidden).Invoke(form, Nothing)
                GetType(BomForm).GetMethod("Dis_Expand_partslist", Hidden).Invoke(form, {list})
                ' Collapsing leaves two rows, with row 2 no longer expanded.
                Assert.Equal(2, list.PartsListRows.Count)
                Assert.False(list.PartsListRows(2).Expanded)
            End Using
        End Sub)
    End Sub

End Class

