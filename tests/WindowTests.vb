Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports G = SELNOTRA.Globals

' Windows and helpers nothing in the add-in opens or calls yet, opened and called as a caller would:
' login, new file, parts-list sync, picking, Excel, pictures, HTTP and the global helpers.
Public Class WindowTests

    ''' <summary>
    ''' These flags reach private and Friend members, instance or shared, such as the new-file
    ''' window's config field and the resource property read later.
    ''' </summary>
    Private Const Flags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Private Shared Function Open(Of T As Form)() As T
        ' LastOrDefault returns the newest open form of the type, or Nothing when none is open.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>Runs action while a timer hands each open form of type T to answer.</summary>
    Private Shared Sub Answering(Of T As Form)(action As Action, answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        ' Each tick passes the newest visible form of type T to answer. Ticks keep firing while
        ' action runs, so answer can be called again for a form that stays visible.
        AddHandler timer.Tick, Sub()
                                   Dim f = Open(Of T)()
                                   If f IsNot Nothing AndAlso f.Visible Then answer(f)
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Disposing in Finally stops the ticks even when action throws, so no answer runs into
            ' the next step.
            timer.Dispose()
        End Try
    End Sub

    Private Shared Sub SignIn()
        ' Signs in as demo at the service's login endpoint and keeps only the "access" token. The
        ' refresh token and the user fields stay as they were.
        Dim answer = DORDERIXModule.PostData(Services.Url & "/api/login/", "{""username"": ""demo"", ""password"": ""demo123""}")
        G.UserToken = JObject.Parse(answer)("access").ToString()
    End Sub

    Private Shared Function LatestPart() As String
        ' Each call takes the next part number from the portal. The tests compare it with a number
        ' they hold to see whether that number was used or handed back.
        Return DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kPartDocumentObject, G.UserToken)
    End Function

    <Fact>
    Public Sub Login_from_the_panel_signs_in_shows_the_state_again_and_logs_out()
        Cad.WithCad({}, Sub(app)
                            ' ToolStripButton6 on the panel opens the LOGIN window, which Open
                            ' then finds.
                            CType(Member(Cad.Panel, "ToolStripButton6"), ToolStripButton).PerformClick()
                            Dim login = Open(Of LOGIN)()
                            CType(Member(login, "TextBox_user"), TextBox).Text = "demo"
                            CType(Member(login, "TextBox_pass"), TextBox).Text = "demo123"
                            CType(Member(login, "Button_Login"), Button).PerformClick()
                            ' A successful login disposes the window. The shared last-login fields
                            ' and the user type and ID then hold the account's values.
                            Assert.True(Ui.WaitFor(Function() login.IsDisposed))
                            Assert.Equal({"demo", "demo@localhost", "Pro", "1"}, {LOGIN.LastLoginUser, LOGIN.LastLoginEmail, G.UserType, G.SelnotraUserID})
                            Assert.True(DORDERIXModule.IsUserTokenValid())
                            Assert.NotEqual("", G.RefreshToken)

                            CType(Member(Cad.Panel, "ToolStripButton6"), ToolStripButton).PerformClick()
                            login = Open(Of LOGIN)()
                            ' When reopened, the window replaces the prompt with the login state.
                            ' The wait is capped at two seconds and its result is not asserted;
                            ' the next line checks the text.
                            Ui.WaitFor(Function() CType(Member(login, "lblStatus"), Label).Text <> "请输入用户名和密码", 2)
                            Assert.Equal("Pro 已经登入", CType(Member(login, "lblStatus"), Label).Text)
                            Assert.Equal("demo", CType(Member(login, "TextBox_user"), TextBox).Text)
                            Assert.False(CType(Member(login, "TextBox_user"), TextBox).Enabled)
                            ' Logout clears the token, user, type and ID, and re-enables the user
                            ' box.
                            CType(Member(login, "Button_Logout"), Button).PerformClick()
                            Assert.Equal({"", "", "", ""}, {G.UserToken, LOGIN.LastLoginUser, G.UserType, G.SelnotraUserID})
                            Assert.Equal("已注销，请重新登录", CType(Member(login, "lblStatus"), Label).Text)
                            Assert.True(CType(Member(login, "TextBox_user"), TextBox).Enabled)
                            login.Close()
                        End Sub)
    End Sub

    <Fact>
    Public Sub Login_refuses_empty_fields_and_reports_a_wrong_password_and_a_network_failure()
        Cad.WithCad({}, Sub(app)
                            ' The window is created and shown directly, not through the panel.
                            Dim login As New LOGIN()
                            login.Show()
                            Dim status = CType(Member(login, "lblStatus"), Label), sure = CType(Member(login, "Button_Login"), Button)
                            CType(Member(login, "TextBox_user"), TextBox).Text = "demo"
                            ' With a user name but no password, the click only sets the prompt
                            ' text.
                            sure.PerformClick()
                            Assert.Equal("请输入用户名和密码", status.Text)
                            CType(Member(login, "TextBox_pass"), TextBox).Text = "wrong"
                            sure.PerformClick()
                            ' A wrong password gives a status beginning "登录失败" that carries the
                            ' server's "用户名或密码错误", and no token is stored.
                            Assert.True(Ui.WaitFor(Function() status.Text.StartsWith("登录失败")))
                            Assert.Contains("用户名或密码错误", status.Text)
                            Assert.Equal("", G.UserToken)
                            ' Binding port 0 and closing the listener at once gives a local port
                            ' with nothing listening, so a login sent there fails to connect.
                            Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                            closed.Start()
                            Dim port = CType(closed.LocalEndpoint, Net.IPEndPoint).Port
                            closed.Stop()
                            G.PortalUrl = "http://127.0.0.1:" & port
                            Try
                                ' The button may still be disabled from the previous request, so
                                ' the test waits for it before clicking.
                                Ui.WaitFor(Function() sure.Enabled)
                                sure.PerformClick()
                                Assert.True(Ui.WaitFor(Function() status.Text.StartsWith("网络错误")))
                            Finally
                                ' PortalUrl is restored in Finally so later tests reach the
                                ' service even if the assertion fails.
                                G.PortalUrl = Services.Url
                            End Try
                            login.Close()
                        End Sub)
    End Sub

    ''' <summary>The new-file window as a caller opens it, its template choices kept in config.</summary>
    Private Shared Function NewFileWindow(config As String) As NewFile
        Dim f As New NewFile()
        ' The private configPath field is set before Show, so the window's template choices live
        ' in the test folder's config.ini.
        f.GetType().GetField("configPath", Flags).SetValue(f, config)
        f.Show()
        Return f
    End Function

    ''' <summary>Signs in and opens the new-file window with a part number fetched into its box.</summary>
    Private Shared Function NewFileWithNumber(folder As String) As NewFile
        SignIn()
        Dim f = NewFileWindow(Path.Combine(folder, "config.ini"))
        Dim no = CType(Member(f, "TextBoxPartNo"), TextBox)
        ' Fetching the number is asynchronous. The box is awaited until it holds a number with the
        ' part prefix "P-".
        Click(f, "GetPartNo")
        Assert.True(Ui.WaitFor(Function() no.Text.StartsWith("P-")))
        Return f
    End Function

    Private Shared Sub Click(f As Form, name As String)
        CType(Member(f, name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub NewFile_makes_a_sheet_metal_part_named_from_a_portal_number_and_opens_it()
        Dim folder = Cad.Samples()
        Cad.WithCad({}, Sub(app)
                            SignIn()
                            Dim f = NewFileWindow(Path.Combine(folder, "config.ini"))
                            CType(Member(f, "RadioButtonSheetMetal"), RadioButton).Checked = True
                            CType(Member(f, "Thickness_TextBox"), TextBox).Text = "3"
                            Dim no = CType(Member(f, "TextBoxPartNo"), TextBox)
                            Click(f, "GetPartNo")
                            Assert.True(Ui.WaitFor(Function() no.Text.StartsWith("P-")))
                            ' While a number is held, the fetch button stays disabled.
                            Assert.False(CType(Member(f, "GetPartNo"), Button).Enabled)
                            Dim number = no.Text
                            CType(Member(f, "TextBoxDescription"), TextBox).Text = "底板"
                            ' The queued folder answers the save dialog. The file is saved as
                            ' "<number> <description>.ipt" in that folder and opened.
                            StandIn.Host.FileAnswers.Enqueue(folder)
                            Click(f, "ButtonCreate")
                            Assert.True(Ui.WaitFor(Function() f.IsDisposed))
                            Dim saved = Path.Combine(folder, number & " 底板.ipt")
                            Dim doc = CType(app.ActiveDocument, Inventor.PartDocument)
                            Assert.Equal(saved, doc.FullFileName)
                            Assert.Equal("{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}", doc.SubType)
                            ' Inventor parameter values are in centimetres, so the 3 typed as
                            ' millimetres reads back as 0.3, checked to six decimals.
                            Assert.Equal(0.3, CDbl(G.OParameter(doc, "Thickness").Value), 6)
                            Dim user = doc.PropertySets.Item("Inventor User Defined Properties")
                            Assert.Equal({number, "底板"}, {user.Item("代号").Value, user.Item("名称").Value})
                            ' The number was used, so the next request returns a different one.
                            Assert.NotEqual(number, LatestPart())
                            ' The token is cleared so later tests start offline.
                            G.UserToken = ""
                        End Sub)
    End Sub

    <Fact>
    Public Sub NewFile_numbers_only_online_hands_unused_ones_back_and_remembers_custom_templates()
        Dim folder = Cad.Samples(), config = Path.Combine(folder, "config.ini")
        Cad.WithCad({}, Sub(app)
                            Dim f = NewFileWindow(config)
                            ' Without a token, the fetch shows this one message and fills nothing
                            ' in.
                            Assert.Equal({"当前为离线模式，无法获取PartNo。"}, Ui.Answering(Sub() Click(f, "GetPartNo")))
                            SignIn()
                            CType(Member(f, "RadioButtonWeldment"), RadioButton).Checked = True
                            Dim no = CType(Member(f, "TextBoxPartNo"), TextBox)
                            Click(f, "GetPartNo")
                            ' For a weldment the window asks for an assembly number, prefixed
                            ' "A-", which is why latest asks with kAssemblyDocumentObject.
                            Assert.True(Ui.WaitFor(Function() no.Text.StartsWith("A-")))
                            Dim number = no.Text
                            Dim latest = Function() DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kAssemblyDocumentObject, G.UserToken)
                            ' Nothing answers the save dialog as a cancel, so no document opens.
                            StandIn.Host.FileAnswers.Enqueue(Nothing)
                            Click(f, "ButtonCreate")
                            Assert.Empty(Window.DocumentNames)
                            ' The condition never holds, so this only pumps messages for one
                            ' second, letting the asynchronous hand-back finish.
                            Ui.WaitFor(Function() False, 1)
                            ' Cancel hands the number back and clears it; the next caller gets it.
                            Assert.Equal(number, latest())
                            Assert.Equal("", no.Text)
                            Assert.True(CType(Member(f, "GetPartNo"), Button).Enabled)
                            ' A number fetched again and not used goes back when the window closes, once.
                            Click(f, "GetPartNo")
                            Assert.True(Ui.WaitFor(Function() no.Text.StartsWith("A-")))
                            Dim second = no.Text
                            f.Close()
                            Ui.WaitFor(Function() False, 1)
                            Assert.Equal(second, latest())
                            ' Each latest() call takes a number: the call above took second back,
                            ' so this call receives a third number, distinct from both.
                            Assert.DoesNotContain(latest(), {number, second})
                            ' Task.Run keeps the Async call's continuation off this UI thread,
                            ' which is blocked in Wait, so the wait cannot stall. number was taken
                            ' by latest() earlier and is recycled here.
                            Task.Run(Function() DORDERIXModule.CallRecycleApiAsync(number)).Wait()

                            f = NewFileWindow(config)
                            CType(Member(f, "RadioButtonWeldment"), RadioButton).Checked = True
                            ' Without a fetched number, the weldment is created from the default
                            ' template and saved as W.iam.
                            StandIn.Host.FileAnswers.Enqueue(Path.Combine(folder, "W.iam"))
                            Click(f, "ButtonCreate")
                            Assert.True(Ui.WaitFor(Function() f.IsDisposed))
                            Assert.Equal("{28EC8354-9024-440F-A8A2-0E0E55D635B0}", app.ActiveDocument.SubType)

                            f = NewFileWindow(config)
                            CType(Member(f, "RadioButtonCustomTemplate"), RadioButton).Checked = True
                            ' Choosing the custom template enables the template path box and shows
                            ' its group.
                            Assert.True(CType(Member(f, "TextBoxPartTemplate"), TextBox).Enabled AndAlso CType(Member(f, "GroupBoxTemplatePath"), GroupBox).Visible)
                            CType(Member(f, "RadioButtonAssembly"), RadioButton).Checked = True
                            CType(Member(f, "TextBoxAssemblyTemplate"), TextBox).Text = Path.Combine(folder, "none.iam")
                            ' A missing template is reported with its full path, and the window
                            ' stays open.
                            Assert.Equal({"模板文件不存在: " & Path.Combine(folder, "none.iam")}, Ui.Answering(Sub() Click(f, "ButtonCreate")))
                            CType(Member(f, "RadioButtonPart"), RadioButton).Checked = True
                            Dim custom = Path.Combine(folder, "ZB-002 立柱.ipt")
                            CType(Member(f, "TextBoxPartTemplate"), TextBox).Text = custom
                            ' With this box unchecked and no number fetched, the new part keeps
                            ' the template's own 代号, ZB-002.
                            CType(Member(f, "CheckBoxAsFileName"), CheckBox).Checked = False
                            StandIn.Host.FileAnswers.Enqueue(Path.Combine(folder, "P.ipt"))
                            Click(f, "ButtonCreate")
                            Assert.True(Ui.WaitFor(Function() f.IsDisposed))
                            Assert.Equal("ZB-002", app.ActiveDocument.PropertySets.Item("Inventor User Defined Properties").Item("代号").Value)
                            f = NewFileWindow(config)
                            ' A new window reads config.ini back: the custom part template is
                            ' remembered, while the weldment template is still TemplatesPath's
                            ' Weldment.iam.
                            Assert.Equal(custom, CType(Member(f, "TextBoxPartTemplate"), TextBox).Text)
                            Assert.Equal(Path.Combine(app.FileOptions.TemplatesPath, "Weldment.iam"), CType(Member(f, "TextBoxWeldmentTemplate"), TextBox).Text)
                            f.Close()
                            G.UserToken = ""
                        End Sub)
    End Sub

    <Fact>
    Public Sub NewFile_an_empty_save_name_hands_the_number_back_once_and_clears_it()
        Dim folder = Cad.Samples()
        Cad.WithCad({}, Sub(app)
                            Dim f = NewFileWithNumber(folder)
                            Dim no = CType(Member(f, "TextBoxPartNo"), TextBox)
                            Dim number = no.Text
                            ' An empty save name behaves like a cancel. No document opens, the
                            ' number is handed back, the box is cleared and the fetch button is
                            ' enabled again.
                            StandIn.Host.FileAnswers.Enqueue("")
                            Click(f, "ButtonCreate")
                            Ui.WaitFor(Function() False, 1)
                            Assert.Empty(Window.DocumentNames)
                            Assert.Equal(number, LatestPart())
                            Assert.Equal("", no.Text)
                            Assert.True(CType(Member(f, "GetPartNo"), Button).Enabled)
                            f.Close()
                            Ui.WaitFor(Function() False, 1)
                            ' LatestPart took the handed-back number above. Closing the window
                            ' does not hand it back a second time, so the next request differs.
                            Assert.NotEqual(number, LatestPart())
                            G.UserToken = ""
                        End Sub)
    End Sub

    <Fact>
    Public Sub NewFile_keeps_the_saved_file_and_its_number_when_opening_it_again_fails()
        Dim folder = Cad.Samples()
        Cad.WithCad({}, Sub(app)
                            Dim f = NewFileWithNumber(folder)
                            Dim no = CType(Member(f, "TextBoxPartNo"), TextBox)
                            Dim number = no.Text
                            CType(Member(f, "TextBoxDescription"), TextBox).Text = "底板"
                            Dim saved = Path.Combine(folder, number & " 底板.ipt")
                            ' The program cannot open the saved file again.
                            Dim refuse As StandIn.StandInDocuments.ActivatingEventHandler = Sub(d) Throw New IOException("无法打开：" & saved)
                            AddHandler app.Docs.Activating, refuse
                            Dim errors As List(Of Exception)
                            Try
                                StandIn.Host.FileAnswers.Enqueue(folder)
                                ' Unhandled collects exceptions thrown in the add-in's posted
                                ' async work. An empty list shows the failure is handled inside
                                ' the window.
                                errors = Ui.Unhandled(Sub() Click(f, "ButtonCreate"))
                                Ui.WaitFor(Function() False, 1)
                            Finally
                                RemoveHandler app.Docs.Activating, refuse
                            End Try
                            Assert.Empty(errors)
                            Assert.True(File.Exists(saved))
                            ' SilentOperation is back to False after the failed open.
                            Assert.False(app.SilentOperation)
                            Assert.Equal(number, no.Text)
                            ' The number stays in the box and is not handed back, neither after
                            ' the failure nor when the window closes, because the saved file uses
                            ' it.
                            Assert.NotEqual(number, LatestPart())
                            f.Close()
                            Ui.WaitFor(Function() False, 1)
                            Assert.NotEqual(number, LatestPart())
                            G.UserToken = ""
                        End Sub)
    End Sub

    <Fact>
    Public Sub Parts_list_sync_on_a_drawing_loads_the_list_and_asks_before_overwriting()
        Dim folder = Cad.Samples()
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.idw")}, Sub(app)
                            Dim f As New BOM_MXL_SYN_Form()
                            f.Show()
                            Dim state = CType(Member(f, "state_TextBox"), TextBox)
                            ' On showing, the form takes the drawing's model name and looks up the
                            ' server state for it.
                            Assert.Equal({"ZB-100 机架", "服务器中不存在此明细"}, {CType(Member(f, "zhudaihao_TextBox"), TextBox).Text, state.Text})
                            Click(f, "GetMX_Button")
                            Dim grid = CType(Member(f, "MxbDataGridView"), DataGridView)
                            Dim rows = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow)
                            ' GetMX fills one row per part of the model, in the form "序号 代号 名称
                            ' 数量".
                            Assert.Equal({"1 ZB-001 底板 1", "2 ZB-010 支架 2"}, rows.Select(Function(r) $"{r.Cells("xuhao").Value} {r.Cells("daihao").Value} {r.Cells("mingcheng").Value} {r.Cells("shuliang").Value}"))
                            ' What is sent is the table as edited; the rows keep their files.
                            grid("mingcheng", 0).Value = "底板甲"
                            grid("shuliang", 1).Value = "3"
                            Assert.Equal({"成功发送到服务器"}, Ui.Answering(Sub() Click(f, "Send_singleMX_Button")))
                            Dim model = Path.Combine(folder, "ZB-100 机架.iam")
                            ' GetData with the model path reads back the list the server stored.
                            ' The edited name and quantity are sent, expandable is True only for
                            ' the .iam row, and its path is kept.
                            Dim sent = JObject.Parse(DORDERIXModule.GetData(Services.Url & "/inv/", model))("mxl")
                            Assert.Equal({"1 底板甲 1 False", "2 支架 3 True"}, sent.Select(Function(r) $"{r("xuhao")} {r("mingcheng")} {r("shuliang")} {r("expandable")}"))
                            Assert.Equal(Path.Combine(folder, "ZB-010 支架.iam"), sent(1)("path").ToString())
                            ' After sending, the state box shows "exists" and the stored expand
                            ' flag is "否".
                            Assert.Equal({"服务器中已存在此明细", "否"}, {state.Text, DORDERIXModule.Check_zhumx_state(model, "ZB-100").zhankai})
                            CType(Member(f, "zhankai_CheckBox"), CheckBox).Checked = True
                            ' With zhankai checked, sending asks first. Answering No stops after
                            ' that one box and leaves "否". Yes then OK shows two boxes and stores
                            ' "是".
                            Assert.Equal(1, Ui.Answering(Sub() Click(f, "Send_singleMX_Button"), DialogResult.No).Count)
                            Assert.Equal("否", DORDERIXModule.Check_zhumx_state(model, "ZB-100").zhankai)
                            Assert.Equal(2, Ui.Answering(Sub() Click(f, "Send_singleMX_Button"), DialogResult.Yes, DialogResult.OK).Count)
                            Assert.Equal("是", DORDERIXModule.Check_zhumx_state(model, "ZB-100").zhankai)
                            f.Close()
                            ' A drawing without a model: a message, and no window.
                            IO.File.WriteAllText(Path.Combine(folder, "空白.idw"), "<drawing><sheet name=""图纸:1"" width=""42"" height=""29.7""/></drawing>")
                            app.Documents.Open(Path.Combine(folder, "空白.idw"), True)
                            f = New BOM_MXL_SYN_Form()
                            ' A drawing with no model makes Show report one message, and the form
                            ' disposes itself.
                            Assert.Equal({"工程图中没有模型。"}, Ui.Answering(Sub() f.Show()))
                            Assert.True(f.IsDisposed)
                        End Sub)
    End Sub

    ''' <summary>A picture as a COM server hands it over: a handle of some picture type.</summary>
    Private Class Picture
        Implements stdole.IPictureDisp
        ''' <summary>
        ''' PicType backs the interface's Type. Every other member keeps its default of zero.
        ''' </summary>
        Public Property PicType As Short
        Public ReadOnly Property Handle As Integer Implements stdole.IPictureDisp.Handle
        Public Property hPal As Integer Implements stdole.IPictureDisp.hPal
        Public ReadOnly Property Type As Short Implements stdole.IPictureDisp.Type
            Get
                Return PicType
            End Get
        End Property
        Public ReadOnly Property Width As Integer Implements stdole.IPictureDisp.Width
        Public ReadOnly Property Height As Integer Implements stdole.IPictureDisp.Height
        Public Sub Render(hdc As Integer, x As Integer, y As Integer, cx As Integer, cy As Integer, xSrc As Integer, ySrc As Integer, cxSrc As Integer, cySrc As Integer, prcWBounds As IntPtr) Implements stdole.IPictureDisp.Render
        End Sub
    End Class

    <Fact>
    Public Sub Pick_Excel_pictures_and_global_helpers_follow_the_rules_their_callers_rest_on()
        Dim folder = Cad.Samples()
        Cad.WithCad({Path.Combine(folder, "ZB-100 机架.iam")}, Sub(app)
                            Dim picked As Object = "none"
                            ' picked starts as "none", so the Null below shows that a cancelled
                            ' pick really returns Nothing.
                            Answering(Of StandIn.PickDialog)(Sub() picked = New clsSelect().Pick(Inventor.SelectionFilterEnum.kAssemblyOccurrenceFilter), Sub(d) d.Choose("ZB-010 支架:2"))
                            Assert.Equal("ZB-010 支架:2", picked.ToString())
                            Answering(Of StandIn.PickDialog)(Sub() picked = New clsSelect().Pick(Inventor.SelectionFilterEnum.kAssemblyOccurrenceFilter), Sub(d) d.Cancel())
                            Assert.Null(picked)

                            Dim xl As Cl_xlApp = Nothing
                            ' Excel cannot be started here. The constructor's last message says so
                            ' and ExcelInstance stays Nothing.
                            Dim texts = Ui.Answering(Sub() xl = New Cl_xlApp())
                            Assert.Equal("无法打开 Excel", texts.Last())
                            Assert.Null(xl.ExcelInstance)

                            ' The add-in's chinesepic resource is read by reflection. The open
                            ' assembly's thumbnail has that resource's size.
                            Dim fallback = CType(GetType(G).Assembly.GetType("SELNOTRA.My.Resources.Resources").GetProperty("chinesepic", Flags).GetValue(Nothing), Image)
                            Assert.Equal(fallback.Size, New clsDocInfo With {.odoc = app.ActiveDocument}.Thumbnail.Size)
                            ' Picture type 1 converts to Nothing, while IPictureConverter throws
                            ' ArgumentException for type 3.
                            Assert.Null(PictureConverter.IPictureDispToImage(New Picture With {.PicType = 1}))
                            Assert.Throws(Of ArgumentException)(Function() New IPictureConverter().GetImage(New Picture With {.PicType = 3}))

                            Dim doc = app.ActiveDocument
                            Assert.False(G.GetCustomProperty(doc))
                            doc.PropertySets.Item("Inventor User Defined Properties").Add(True, "拼装机构组件")
                            ' GetCustomProperty turns True only once the user-defined property
                            ' "拼装机构组件" exists.
                            Assert.True(G.GetCustomProperty(doc))
                            Dim guid = CType(GetType(DORDERIX.StandardAddInServer).GetCustomAttributes(GetType(Runtime.InteropServices.GuidAttribute), False)(0), Runtime.InteropServices.GuidAttribute).Value
                            ' The client ID is the Guid attribute of StandardAddInServer, wrapped
                            ' in braces.
                            Assert.Equal("{" & guid & "}", G.AddInClientID())
                            Dim file = Path.Combine(folder, "res.bin")
                            Assert.True(G.WriteEmbeddedResourceToFile({1, 2, 3}, file))
                            ' A second, shorter write leaves only its own bytes, so the file is
                            ' overwritten rather than appended to.
                            Assert.True(G.WriteEmbeddedResourceToFile({4}, file))
                            Assert.Equal({4}, IO.File.ReadAllBytes(file))
                        End Sub)
    End Sub

    ''' <summary>Calls HttpClientCompat (a Friend module of the add-in) as the add-in's code does; what it throws is thrown here.</summary>
    Private Shared Function Http(name As String, ParamArray args As Object()) As String
        Try
            ' GetMethod(name) without flags finds only public shared or instance methods. The
            ' result is turned into a String.
            Return CStr(GetType(G).Assembly.GetType("SELNOTRA.HttpClientCompat").GetMethod(name).Invoke(Nothing, args))
        Catch ex As TargetInvocationException
            ' The reflection wrapper is removed so Assert.Throws sees the method's own exception
            ' type.
            Throw ex.InnerException
        End Try
    End Function

    <Fact>
    Public Sub HttpClientCompat_gets_and_posts_with_a_bearer_token_and_reports_failures_and_timeouts()
        Assert.Equal("1.0.0.0", JObject.Parse(Http("GetString", Services.Url & "/api/latest-version/"))("latest_version").ToString())
        ' Without a token the userinfo call fails, and GetString throws HttpRequestException
        ' instead of returning the body.
        Assert.Throws(Of Net.Http.HttpRequestException)(Function() Http("GetString", Services.Url & "/api/userinfo/"))
        SignIn()
        Dim number = LatestPart(), recycle = Services.Url & "/api/partnumber/recycle/", body = "{""part_number"": """ & number & """}"
        ' Arguments after the URL are body, content type, token, a number and a flag. With Nothing
        ' as token and False, the refusal comes back as text containing "令牌无效".
        Assert.Contains("令牌无效", Http("PostString", recycle, body, "application/json", Nothing, 0, False))
        ' With True as the last argument, the refusal from a blank token is thrown as
        ' HttpRequestException.
        Assert.Throws(Of Net.Http.HttpRequestException)(Function() Http("PostString", recycle, body, "application/json", " ", 0, True))
        Assert.Equal(True, JObject.Parse(Http("PostString", recycle, body, "application/json", G.UserToken, 0, True))("ok").ToObject(Of Boolean))
        ' The recycle succeeded, so the number is handed out again next.
        Assert.Equal(number, LatestPart())
        G.UserToken = ""
        ' The listener is started but never accepts, so a request to it gets no answer.
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        silent.Start()
        Try
            ' With 300 in the number's place the call gives up waiting. ThrowsAny also accepts
            ' subclasses such as TaskCanceledException.
            Assert.ThrowsAny(Of OperationCanceledException)(Function() Http("PostString", "http://127.0.0.1:" & CType(silent.LocalEndpoint, Net.IPEndPoint).Port & "/", "{}", "application/json", Nothing, 300, True))
        Finally
            silent.Stop()
        End Try
    End Sub

End Class
