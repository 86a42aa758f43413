''' <summary>
''' 明细数据：与明细服务器交换的JSON
''' </summary>
Public Class Mingxi
    Public liaohao As String
    Public daihao As String
    Public mingcheng As String
    Public cailiao As String
    ''' <summary>
    ''' Like the other fields here except mxl, weight is a String, so any arithmetic on it needs
    ''' parsing first.
    ''' </summary>
    Public weight As String
    Public zhankai As String
    Public path As String
    Public adtime As String
    ''' <summary>
    ''' ExpandableMX and ExpandableMingxi both inherit ZiMingxi, so either can be stored in mxl;
    ''' reading idw, adtime or childlist needs a type test and a cast.
    ''' </summary>
    Public mxl As List(Of ZiMingxi)
End Class

''' <summary>
''' 明细表中的一行
''' </summary>
Public Class ZiMingxi
    Public xuhao As String
    Public liaohao As String
    Public daihao As String
    Public mingcheng As String
    Public shuliang As String
    Public cailiao As String
    Public weight As String
    Public beizhu As String
    Public path As String
    Public zhankai As String
    Public state As String
    Public expandable As Boolean
End Class

''' <summary>
''' BOM中的子装配体及其子明细
''' </summary>
Public Class ExpandableMX
    Inherits ZiMingxi
    Public idw As String
    Public adtime As String
    Public childlist As List(Of ZiMingxi)
End Class

''' <summary>
''' 明细表中可展开的行，childlist为子行的序号
''' </summary>
Public Class ExpandableMingxi
    Inherits ZiMingxi
    Public idw As String
    Public adtime As String
    ''' <summary>
    ''' Unlike ExpandableMX.childlist, which holds the child rows as ZiMingxi objects, this list
    ''' holds strings.
    ''' </summary>
    Public childlist As List(Of String)
End Class

''' <summary>
''' 服务器中总明细的一行
''' </summary>
Public Class ZCMingxi
    Public xuhao As String
    Public liaohao As String
    Public daihao As String
    Public mingcheng As String
    Public shuliang As String
    Public cailiao As String
    ''' <summary>
    ''' The weight sits in zhongliang here where ZiMingxi uses weight, so copying a row between the
    ''' two classes has to map that field by name.
    ''' </summary>
    Public zhongliang As String
    Public beizhu As String
    Public fuxiang As String
    Public path As String
    Public expandable As Boolean
End Class

''' <summary>
''' 服务器中明细的状态
''' </summary>
Public Class Check_zhumx_state_res
    Public state As String
    Public zhankai As String
    Public adtime As String
End Class
