' Shows a login dialog that posts the user name and password as JSON to the portal's /api/login/
' endpoint, then fetches the user profile with the returned bearer token. Results are copied into
' shared fields and Globals, where other code can read the token, user type and id, and the dialog
' then closes with DialogResult.OK. LastLoginUser and LastLoginEmail are Shared, so a new instance
' of the form opens in the logged-in state until Logout clears them. Control updates go through
' SafeSetControl, which runs them on the UI thread.
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json

Public Class LOGIN

    ' 记录上一个成功登录的user和email，关闭后重开窗口则自动填充
    Public Shared LastLoginUser As String = ""
    Public Shared LastLoginEmail As String = ""

    ' 当前登陆用户token
    Public Property Token As String = ""

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.AcceptButton = Button_Login
    End Sub

    ''' <summary>
    ''' When called from another thread, it passes itself and its arguments through Invoke, which
    ''' blocks until the UI thread has run the action; on the UI thread the action runs directly.
    ''' </summary>
    Private Sub SafeSetControl(Of T As Control)(ctrl As T, action As Action(Of T))
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New Action(Of T, Action(Of T))(AddressOf SafeSetControl), ctrl, action)
        Else
            action(ctrl)
        End If
    End Sub

    Private Sub Button_Logout_Click(sender As Object, e As EventArgs) Handles Button_Logout.Click
        ' 注销操作，清空token和用户信息，允许重新登录
        Token = ""
        Globals.UserToken = ""
        LOGIN.LastLoginUser = ""
        LOGIN.LastLoginEmail = ""
        Globals.UserType = ""
        Globals.SelnotraUserID = ""
        SafeSetControl(TextBox_user, Sub(c)
                                         c.Text = ""
                                         c.Enabled = True
                                     End Sub)
        SafeSetControl(TextBox_pass, Sub(c)
                                         c.Text = ""
                                         c.Enabled = True
                                     End Sub)
        SafeSetControl(Button_Login, Sub(c)
                                              c.Enabled = True
                                              c.Visible = True
                                          End Sub)
        SafeSetControl(Button_Logout, Sub(c) c.Visible = False)
        SafeSetControl(lblStatus, Sub(c) c.Text = "已注销，请重新登录")
    End Sub

    Private Sub TextBox_user_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_user.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' 光标切换到密码框
            Me.TextBox_pass.Focus()
            ' Stops the Enter key from also reaching the text box as a KeyPress once focus has
            ' moved.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub TextBox_pass_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_pass.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' 触发登录按钮事件
            Me.Button_Login.PerformClick()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Async Sub LOGIN_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' “记住密码”逻辑，只要有登录记录就自动填充用户名等资料。

        If LastLoginUser <> "" Then
            ' In the logged-in state the password box shows the stored email and both boxes are
            ' locked, so Logout is the only action offered.
            SafeSetControl(TextBox_user, Sub(c)
                                             c.Text = LastLoginUser
                                             c.Enabled = False
                                         End Sub)
            SafeSetControl(TextBox_pass, Sub(c)
                                             c.Text = LastLoginEmail
                                             c.Enabled = False
                                         End Sub)
            SafeSetControl(Button_Login, Sub(c) c.Visible = False)
            SafeSetControl(lblStatus, Sub(c) c.Text = $"{Globals.UserType} 已经登入")

            SafeSetControl(Button_Logout, Sub(c) c.Visible = True)

        Else
            SafeSetControl(TextBox_user, Sub(c)
                                             c.Text = ""
                                             c.Enabled = True
                                         End Sub)
            SafeSetControl(TextBox_pass, Sub(c)
                                             c.Text = ""
                                             c.Enabled = True
                                         End Sub)
            SafeSetControl(Button_Login, Sub(c) c.Visible = True)
            SafeSetControl(lblStatus, Sub(c) c.Text = "")
            ' The mask is only set in this branch, not in the logged-in branch above.
            Me.TextBox_pass.PasswordChar = "*"c

        End If

    End Sub

    Private Async Sub Button_Login_Click(sender As Object, e As EventArgs) Handles Button_Login.Click
        SafeSetControl(lblStatus, Sub(c) c.Text = "正在登录...")
        ' Stays disabled while the request runs, so a second click cannot start a parallel login;
        ' every exit path turns it back on.
        SafeSetControl(Button_Login, Sub(c) c.Enabled = False)

        Dim username = TextBox_user.Text.Trim()
        Dim password = TextBox_pass.Text

        ' The user name is trimmed but the password is taken verbatim; if either is empty, no
        ' request is sent.
        If username = "" Or password = "" Then
            SafeSetControl(lblStatus, Sub(c) c.Text = "请输入用户名和密码")
            SafeSetControl(Button_Login, Sub(c) c.Enabled = True)
            Return
        End If

        Try
            Dim responseData As String = ""
            Dim client = New HttpClient()
            Dim payload = JsonConvert.SerializeObject(New With {
                Key .username = username,
                Key .password = password
            })
            Dim content = New StringContent(payload, Encoding.UTF8, "application/json")

            Dim response = Await client.PostAsync(PortalUrl & "/api/login/", content)

            ' The body is read before the status check so that failure messages can show the
            ' server's own text.
            responseData = Await response.Content.ReadAsStringAsync()

            If response.IsSuccessStatusCode Then
                Dim result = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(responseData)
                ' A response without "access" counts as a failure even with a success status, and
                ' its raw body is shown.
                If result.ContainsKey("access") Then
                    Me.Token = result("access").ToString()
                    Globals.UserToken = Me.Token
                    ' 获取用户资料
                    Dim userinfo = Await GetUserInfoAsync(Me.Token)
                    ' Profile fields are only stored when the profile has "username"; each missing
                    ' optional key is set to "" so values from an earlier session are not left
                    ' behind. RefreshToken is saved only in this branch.
                    If userinfo IsNot Nothing AndAlso userinfo.ContainsKey("username") Then
                        LastLoginUser = userinfo("username").ToString()
                        If userinfo.ContainsKey("email") Then
                            LastLoginEmail = userinfo("email").ToString()
                        Else
                            LastLoginEmail = ""
                        End If
                        If userinfo.ContainsKey("user_type") Then
                            Globals.UserType = userinfo("user_type").ToString()
                        Else
                            Globals.UserType = ""
                        End If
                        If userinfo.ContainsKey("userid") Then
                            Globals.SelnotraUserID = userinfo("userid").ToString()
                        Else
                            Globals.SelnotraUserID = ""
                        End If
                        If result.ContainsKey("refresh") Then
                            Globals.RefreshToken = result("refresh").ToString()
                        End If

                    Else
                        ' The access token stays in Globals here, but with LastLoginUser empty the
                        ' next Load shows the empty form.
                        LastLoginUser = ""
                        LastLoginEmail = ""
                        Globals.UserType = ""
                        Globals.SelnotraUserID = ""


                    End If


                    SafeSetControl(lblStatus, Sub(c) c.Text = $"{Globals.UserType} 已经登入")
                    ' The button is re-enabled after this on the closed form, because the last
                    ' line of the handler still runs.
                    SafeSetControl(Me, Sub(f)
                                           f.DialogResult = DialogResult.OK
                                           f.Close()
                                       End Sub)

                Else
                    SafeSetControl(lblStatus, Sub(c) c.Text = "登录失败：" & responseData)
                End If
            Else
                SafeSetControl(lblStatus, Sub(c) c.Text = "登录失败：" & responseData)
            End If
        Catch ex As Exception
            ' Catches network failures and also any parse or key errors thrown above; only the
            ' exception message is shown.
            SafeSetControl(lblStatus, Sub(c) c.Text = "网络错误：" & ex.Message)
        End Try
        SafeSetControl(Button_Login, Sub(c) c.Enabled = True)
    End Sub

    ''' <summary>
    ''' Returns the profile as a dictionary, or Nothing when the final status is not a success. On
    ''' 401 it asks DORDERIXModule.RefreshAccessTokenAsync for a new token and retries once with
    ''' Globals.UserToken; if the refresh fails, the 401 response is what gets checked.
    ''' </summary>
    Private Async Function GetUserInfoAsync(token As String) As Task(Of Dictionary(Of String, Object))
        Dim client = New HttpClient()
        client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Bearer", token)
        Dim response = Await client.GetAsync(PortalUrl & "/api/userinfo/")
        If response.StatusCode = Net.HttpStatusCode.Unauthorized Then
            ' Token过期，尝试刷新
            Dim refreshed = Await DORDERIXModule.RefreshAccessTokenAsync()
            If refreshed Then
                ' 用刷新后的token重新请求
                client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Bearer", Globals.UserToken)
                response = Await client.GetAsync(PortalUrl & "/api/userinfo/")
            End If
        End If
        Dim respStr = Await response.Content.ReadAsStringAsync()
        If response.IsSuccessStatusCode Then
            Return JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(respStr)
        Else
            Return Nothing
        End If
    End Function


End Class
