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

End Class
