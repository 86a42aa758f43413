Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports G = SELNOTRA.Globals

' Windows and helpers nothing in the add-in opens or calls yet, opened and called as a caller would
' (issue 9): login, new file, parts-list sync, picking, Excel, pictures, HTTP and the global helpers.
Public Class WindowTests

    Private Const Flags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>A Friend member (control, field) of o by name.</summary>
    Private Shared Function M(o As Object, name As String) As Object
        Dim t = o.GetType()
        Dim p = t.GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(o), t.GetField(name, Flags).GetValue(o))
    End Function

    Private Shared Function Open(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>Runs action while a timer hands each open form of type T to answer.</summary>
    Private Shared Sub Answering(Of T As Form)(action As Action, answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Open(Of T)()
                                   If f IsNot Nothing AndAlso f.Visible Then answer(f)
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Private Shared Sub SignIn()
        Dim answer = DORDERIXModule.PostData(Services.Url & "/api/login/", "{""username"": ""demo"", ""password"": ""demo123""}")
        G.UserToken = JObject.Parse(answer)("access").ToString()
    End Sub

    Private Shared Function LatestPart() As String
        Return DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kPartDocumentObject, G.UserToken)
    End Function

    <Fact>
    Public Sub Login_from_the_panel_signs_in_shows_the_state_again_and_logs_out()
        Cad.WithCad({}, Sub(app)
                            CType(M(Cad.Panel, "ToolStripButton6"), ToolStripButton).PerformClick()
                            Dim login = Open(Of LOGIN)()
                            CType(M(login, "TextBox_user"), TextBox).Text = "demo"
                            CType(M(login, "TextBox_pass"), TextBox).Text = "demo123"
                            CType(M(login, "Button_Vault_Sure"), Button).PerformClick()
                            Assert.True(Ui.WaitFor(Function() login.IsDisposed))
                            Assert.Equal({"demo", "demo@localhost", "Pro", "1"}, {LOGIN.LastLoginUser, LOGIN.LastLoginEmail, G.UserType, G.SelnotraUserID})
                            Assert.True(DORDERIXModule.IsUserTokenValid())
                            Assert.NotEqual("", G.RefreshToken)

                            CType(M(Cad.Panel, "ToolStripButton6"), ToolStripButton).PerformClick()
                            login = Open(Of LOGIN)()
                            Ui.WaitFor(Function() CType(M(login, "lblStatus"), Label).Text <> "请输入用户名和密码", 2)
                            Assert.Equal("Pro 已经登入", CType(M(login, "lblStatus"), Label).Text)
                            Assert.Equal("demo", CType(M(login, "TextBox_user"), TextBox).Text)
                            Assert.False(CType(M(login, "TextBox_user"), TextBox).Enabled)
                            CType(M(login, "Button_Logout"), Button).PerformClick()
                            Assert.Equal({"", "", "", ""}, {G.UserToken, LOGIN.LastLoginUser, G.UserType, G.SelnotraUserID})
                            Assert.Equal("已注销，请重新登录", CType(M(login, "lblStatus"), Label).Text)
                            Assert.True(CType(M(login, "TextBox_user"), TextBox).Enabled)
                            login.Close()
                        End Sub)
    End Sub

    <Fact>
    Public Sub Login_refuses_empty_fields_and_reports_a_wrong_password_and_a_network_failure()
        Cad.WithCad({}, Sub(app)
                            Dim login As New LOGIN()
                            login.Show()
                            Dim status = CType(M(login, "lblStatus"), Label), sure = CType(M(login, "Button_Vault_Sure"), Button)
                            CType(M(login, "TextBox_user"), TextBox).Text = "demo"
                            sure.PerformClick()
                            Assert.Equal("请输入用户名和密码", status.Text)
                            CType(M(login, "TextBox_pass"), TextBox).Text = "wrong"
                            sure.PerformClick()
                            Assert.True(Ui.WaitFor(Function() status.Text.StartsWith("登录失败")))
                            Assert.Contains("用户名或密码错误", status.Text)
                            Assert.Equal("", G.UserToken)
                            Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                            closed.Start()
                            Dim port = CType(closed.LocalEndpoint, Net.IPEndPoint).Port
                            closed.Stop()
                            G.PortalUrl = "http://127.0.0.1:" & port
                            Try
                                Ui.WaitFor(Function() sure.Enabled)
                                sure.PerformClick()
                                Assert.True(Ui.WaitFor(Function() status.Text.StartsWith("网络错误")))
                            Finally
                                G.PortalUrl = Services.Url
                            End Try
                            login.Close()
                        End Sub)
    End Sub

    ''' <summary>The new-file window as a caller opens it, its template choices kept in config.</summary>
    Private Shared Function NewFileWindow(config As String) As NewFile
        Dim f As New NewFile()
        f.GetType().GetField("configPath", Flags).SetValue(f, config)
        f.Show()
        Return f
    End Function

    Private Shared Sub Click(f As Form, name As String)
        CType(M(f, name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub NewFile_makes_a_sheet_metal_part_named_from_a_portal_number_and_opens_it()
        Dim folder = Cad.Samples()
        Cad.WithCad({}, Sub(app)
                            SignIn()
                            Dim f = NewFileWindow(Path.Combine(folder, "config.ini"))
                            CType(M(f, "RadioButtonSheetMetal"), RadioButton).Checked = True
                            CType(M(f, "Thickness_TextBox"), TextBox).Text = "3"
                            Dim no = CType(M(f, "TextBoxPartNo"), TextBox)
                            Click(f, "GetPartNo")
                            Assert.True(Ui.WaitFor(Function() no.Text.StartsWith("P-")))
                            Assert.False(CType(M(f, "GetPartNo"), Button).Enabled)
                            Dim number = no.Text
                            CType(M(f, "TextBoxDescription"), TextBox).Text = "底板"
                            StandIn.Host.FileAnswers.Enqueue(folder)
                            Click(f, "ButtonCreate")
                            Assert.True(Ui.WaitFor(Function() f.IsDisposed))
                            Dim saved = Path.Combine(folder, number & " 底板.ipt")
                            Dim doc = CType(app.ActiveDocument, Inventor.PartDocument)
                            Assert.Equal(saved, doc.FullFileName)
                            Assert.Equal("{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}", doc.SubType)
                            Assert.Equal(0.3, CDbl(G.OParameter(doc, "Thickness").Value), 6)
                            Dim user = doc.PropertySets.Item("Inventor User Defined Properties")
                            Assert.Equal({number, "底板"}, {user.Item("代号").Value, user.Item("名称").Value})
                            Assert.NotEqual(number, LatestPart())
                            G.UserToken = ""
                        End Sub)
    End Sub

    <Fact>
    Public Sub NewFile_numbers_only_online_hands_unused_ones_back_and_remembers_custom_templates()
        Dim folder = Cad.Samples(), config = Path.Combine(folder, "config.ini")
        Cad.WithCad({}, Sub(app)
                            Dim f = NewFileWindow(config)
                            Assert.Equal({"当前为离线模式，无法获取PartNo。"}, Ui.Answering(Sub() Click(f, "GetPartNo")))
                            SignIn()
                            CType(M(f, "RadioButtonWeldment"), RadioButton).Checked = True
                            Dim no = CType(M(f, "TextBoxPartNo"), TextBox)
                            Click(f, "GetPartNo")
                            Assert.True(Ui.WaitFor(Function() no.Text.StartsWith("A-")))
                            Dim number = no.Text
                            Dim latest = Function() DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kAssemblyDocumentObject, G.UserToken)
                            StandIn.Host.FileAnswers.Enqueue(Nothing)
                            Click(f, "ButtonCreate")
                            Assert.Empty(Window.DocumentNames)
                            Ui.WaitFor(Function() False, 1)
                            Assert.Equal(number, latest())
                            f.Close()
                            Ui.WaitFor(Function() False, 1)
                            Assert.Equal(number, latest())
                            Task.Run(Function() DORDERIXModule.CallRecycleApiAsync(number)).Wait()

                            f = NewFileWindow(config)
                            CType(M(f, "RadioButtonWeldment"), RadioButton).Checked = True
                            StandIn.Host.FileAnswers.Enqueue(Path.Combine(folder, "W.iam"))
                            Click(f, "ButtonCreate")
                            Assert.True(Ui.WaitFor(Function() f.IsDisposed))
                            Assert.Equal("{28EC8354-9024-440F-A8A2-0E0E55D635B0}", app.ActiveDocument.SubType)

                            f = NewFileWindow(config)
                            CType(M(f, "RadioButtonCustomTemplate"), RadioButton).Checked = True
                            CType(M(f, "RadioButtonAssembly"), RadioButton).Checked = True
                            CType(M(f, "TextBoxAssemblyTemplate"), TextBox).Text = Path.Combine(folder, "none.iam")
                            Assert.Equal({"模板文件不存在: " & Path.Combine(folder, "none.iam")}, Ui.Answering(Sub() Click(f, "ButtonCreate")))
                            CType(M(f, "RadioButtonPart"), RadioButton).Checked = True
                            Dim custom = Path.Combine(folder, "ZB-002 立柱.ipt")
                            CType(M(f, "TextBoxPartTemplate"), TextBox).Text = custom
                            CType(M(f, "CheckBoxAsFileName"), CheckBox).Checked = False
                            StandIn.Host.FileAnswers.Enqueue(Path.Combine(folder, "P.ipt"))
                            Click(f, "ButtonCreate")
                            Assert.True(Ui.WaitFor(Function() f.IsDisposed))
                            Assert.Equal("ZB-002", app.ActiveDocument.PropertySets.Item("Inventor User Defined Properties").Item("代号").Value)
                            f = NewFileWindow(config)
                            Assert.Equal(custom, CType(M(f, "TextBoxPartTemplate"), TextBox).Text)
                            Assert.Equal(Path.Combine(app.FileOptions.TemplatesPath, "Weldment.iam"), CType(M(f, "TextBoxWeldmentTemplate"), TextBox).Text)
                            f.Close()
                            G.UserToken = ""
                        End Sub)
    End Sub

End Class
