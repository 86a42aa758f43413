Imports Newtonsoft.Json

' The parts-list server jobs through the add-in (issue 8): sync, data extraction, total list with
' Excel export, stock, material codes, the Vault, the version label.
Public Class ServerJobTests

    ' The panel's parts-list buttons are hidden in the designer and PerformClick skips a hidden
    ' control: this raises Click as a click does.
    Private Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Find(owner As Control, name As String) As Object
        Return owner.Controls.Find(name, True).Single()
    End Function

    ' A form's Friend member (menus are not among its controls).
    Private Shared Function Member(owner As Object, name As String) As Object
        Return owner.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner)
    End Function

    Private Shared Function Stored(path As String) As Mingxi
        Return JsonConvert.DeserializeObject(Of Mingxi)(DORDERIXModule.GetData(Services.Url & "/inv/", path))
    End Function

    ' A drawing of ZB-010 支架 whose parts list has only 序号 and 代号.
    Private Shared Function SubDrawing(folder As String) As String
        Dim f = Path.Combine(folder, "ZB-010 支架.idw")
        IO.File.WriteAllText(f, "<drawing model=""ZB-010 支架.iam""><sheet name=""图纸:1"" width=""42"" height=""29.7""><titleblock name=""GB"" x=""22"" y=""1"" width=""18"" height=""5.6""/>" &
                             "<partslist x=""40"" y=""6.6""><column title=""序号"" width=""0.8""/><column title=""代          号"" width=""5.2""/></partslist></sheet></drawing>")
        Return f
    End Function

    Private Shared Function Rows(grid As DataGridView, column As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(column).Value)).ToArray()
    End Function

    <Fact>
    Public Sub Sync_posts_the_drawings_parts_list_and_asks_before_overwriting()
        Dim folder = Cad.Samples(), asm = Path.Combine(folder, "ZB-100 机架.iam")
        Const ask = "服务器中已经存在此明细，是否将表格中的数据覆盖更新到服务器？"
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")},
                    Sub(app)
                        Dim sync As Control = Find(Cad.Panel, "syn_mx_Button"), expand As CheckBox = Find(Cad.Panel, "zhankai_CheckBox")
                        expand.Checked = False
                        Assert.Equal({"成功发送到服务器"}, Ui.Answering(Sub() Click(sync)))
                        Assert.Equal("当前明细在线", CType(Find(Cad.Panel, "state_Label"), Label).Text)
                        Dim mx = Stored(asm)
                        Assert.Equal({"否", "ZB-100"}, {mx.zhankai, mx.daihao})
                        Assert.Equal({"ZB-001", "ZB-010"}, mx.mxl.Select(Function(r) r.daihao))
                        Assert.Equal({False, True}, mx.mxl.Select(Function(r) r.expandable))

                        expand.Checked = True
                        Assert.Equal({ask}, Ui.Answering(Sub() Click(sync), DialogResult.No))
                        Assert.Equal("否", Stored(asm).zhankai)
                        Assert.Equal({ask, "成功发送到服务器"}, Ui.Answering(Sub() Click(sync), DialogResult.Yes, DialogResult.OK))
                        Assert.Equal("是", Stored(asm).zhankai)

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
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")},
                    Sub(app)
                        Click(Find(Cad.Panel, "Ti_ZMX_Button"))
                        Dim form = Application.OpenForms.OfType(Of BomForm)().Single()
                        Try
                            Assert.Equal("ZB-100 机架", CType(Find(form, "zhudaihao_TextBox"), TextBox).Text)
                            Assert.Equal("服务器中不存在此明细", CType(Find(form, "state_TextBox"), TextBox).Text)
                            Dim grid As DataGridView = Find(form, "MxbDataGridView")
                            Assert.Equal({"数据提取操作完成"}, Ui.Answering(Sub() CType(Find(form, "Load_iam_Button"), Button).PerformClick()))
                            Assert.Equal({"2"}, Rows(grid, "xuhao"))
                            Assert.Equal({"ZB-010", "支架", "组件", "2", Nothing, "服务器中不存在此明细", "否"},
                                         {"daihao", "mingcheng", "cailiao", "shuliang", "idw", "state", "zhankai"}.Select(Function(c) CStr(grid(c, 0).Value)))
                            Assert.True(CBool(grid("check", 0).Value))

                            CType(Find(form, "unselect_all_Button"), Button).PerformClick()
                            Assert.False(CBool(grid("check", 0).Value))
                            CType(Find(form, "all_select_Button"), Button).PerformClick()
                            Assert.Equal({"操作完成"}, Ui.Answering(Sub() CType(Find(form, "Send_to_server_Button"), Button).PerformClick()))
                            Assert.Equal({"已发送", "已发送"}, {CType(Find(form, "state_TextBox"), TextBox).Text, CStr(grid("state", 0).Value)})
                            Dim mx = Stored(subAsm)
                            Assert.Equal({"2.1"}, mx.mxl.Select(Function(r) r.xuhao))
                            Assert.Equal({"立柱"}, mx.mxl.Select(Function(r) r.mingcheng))

                            Ui.Answering(Sub() CType(Find(form, "Load_iam_Button"), Button).PerformClick())
                            Assert.Equal("服务器中已存在此明细", CStr(grid("state", 0).Value))
                            Assert.False(CBool(grid("check", 0).Value))

                            grid.CurrentCell = grid("daihao", 0)
                            CType(Member(form, "打开ToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                            Assert.Contains("ZB-010 支架.iam", Window.DocumentNames)
                        Finally
                            form.Close()
                        End Try
                    End Sub)
    End Sub

End Class
