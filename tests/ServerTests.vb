Imports Newtonsoft.Json

' The module's rules over the parts-list server and the portal (service stand-ins).
Public Class ServerTests

    ''' <summary>
    ''' Json.NET turns the Mingxi into the request body for the server's /inv/ endpoint. PostData
    ''' returns the reply text, which is "ok" when the server stores the list.
    ''' </summary>
    Private Shared Function Post(mx As Mingxi) As String
        Return DORDERIXModule.PostData(Services.Url & "/inv/", JsonConvert.SerializeObject(mx))
    End Function

    <Fact>
    Public Sub State_expand_flag_and_total_list_follow_what_the_server_holds()
        Dim top = "/data/ST-100 总成.iam", child = "/data/ST-110 支架.iam"
        ' The child list is stored first. The top list then names the child's path in its row 1
        ' with expandable True, so the server holds a two-level structure.
        Assert.Equal("ok", Post(New Mingxi With {.daihao = "ST-110", .path = child, .zhankai = "是", .mxl = New List(Of ZiMingxi) From {New ZiMingxi With {.xuhao = "1", .daihao = "ST-111"}}}))
        Assert.Equal("ok", Post(New Mingxi With {.daihao = "ST-100", .path = top, .zhankai = "是", .mxl = New List(Of ZiMingxi) From {New ZiMingxi With {.xuhao = "1", .daihao = "ST-110", .path = child, .expandable = True}}}))

        Dim state = DORDERIXModule.Check_zhumx_state(top, "ST-100")
        ' A stored path and code give the "exists" state, the stored expand flag "是" and a
        ' non-empty time. The same path with a different code counts as absent.
        Assert.Equal({"服务器中已存在此明细", "是"}, {state.state, state.zhankai})
        Assert.NotEqual("", state.adtime)
        Assert.Equal("服务器中不存在此明细", DORDERIXModule.Check_zhumx_state(top, "OTHER").state)
        ' An unknown path is reported absent, with expand flag "否".
        Assert.Equal({"服务器中不存在此明细", "否"}, {DORDERIXModule.Check_zhumx_state("/data/none.iam", "").state, DORDERIXModule.Check_zhumx_state("/data/none.iam", "").zhankai})

        ' Before the flag changes, the top's total list holds its own row 1 and the child's row
        ' beneath it, numbered 1.1.
        Assert.Equal({"1", "1.1"}, DORDERIXModule.Get_zcmx_from_server(New ZCMingxi With {.path = top}).Select(Function(r) r.xuhao))
        Assert.False(DORDERIXModule.Check_forbid_expand(New ZCMingxi With {.path = child}))
        ' Set_zhankai returns True for a stored path. Afterwards Check_forbid_expand is True for
        ' the child, and the top's total list drops the child's rows, leaving only "1".
        Assert.True(DORDERIXModule.Set_zhankai(New ZCMingxi With {.path = child}))
        Assert.True(DORDERIXModule.Check_forbid_expand(New ZCMingxi With {.path = child}))
        Assert.Equal({"1"}, DORDERIXModule.Get_zcmx_from_server(New ZCMingxi With {.path = top}).Select(Function(r) r.xuhao))

        ' An unknown path gives Nothing and False rather than an exception.
        Assert.Null(DORDERIXModule.Get_zcmx_from_server(New ZCMingxi With {.path = "/data/none.iam"}))
        Assert.False(DORDERIXModule.Set_zhankai(New ZCMingxi With {.path = "/data/none.iam"}))
        Assert.NotEqual("ok", DORDERIXModule.PostData(Services.Url & "/inv/", "{}"))
    End Sub

    <Fact>
    Public Sub Portal_tokens_and_part_numbers()
        ' There is no valid token yet. Refreshing replaces "expired" with a new access token,
        ' after which both the token check and OnLineMode turn True.
        Assert.False(DORDERIXModule.OnLineMode())
        Dim login = DORDERIXModule.PostData(Services.Url & "/api/login/", "{""username"": ""demo"", ""password"": ""demo123""}")
        Dim tokens = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(login)
        SELNOTRA.Globals.UserToken = "expired"
        SELNOTRA.Globals.RefreshToken = tokens("refresh")
        Assert.False(DORDERIXModule.IsUserTokenValid())
        Assert.True(DORDERIXModule.RefreshAccessTokenAsync().Result)
        Assert.True(DORDERIXModule.IsUserTokenValid())
        Assert.True(DORDERIXModule.OnLineMode())

        Dim first = DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kPartDocumentObject, SELNOTRA.Globals.UserToken)
        Assert.StartsWith("P-", first)
        ' Each request takes a number. A recycled number comes back on the next request, while
        ' UpdatePdmPartNumber uses it up, so the request after that returns a different one.
        DORDERIXModule.CallRecycleApiAsync(first).Wait()
        Assert.Equal(first, DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kPartDocumentObject, SELNOTRA.Globals.UserToken))
        DORDERIXModule.UpdatePdmPartNumber(first, "底板", SELNOTRA.Globals.UserToken)
        Assert.NotEqual(first, DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kPartDocumentObject, SELNOTRA.Globals.UserToken))
        ' A bad token yields an empty string, not an exception.
        Assert.Equal("", DORDERIXModule.GetLatestPdmPartNumber(Inventor.DocumentTypeEnum.kPartDocumentObject, "bad"))

        SELNOTRA.Globals.RefreshToken = "bad"
        Assert.False(DORDERIXModule.RefreshAccessTokenAsync().Result)
        ' The token is cleared so later tests start offline.
        SELNOTRA.Globals.UserToken = ""
    End Sub

End Class
