' Holds the form's status-bar behaviour, its About menu, a work-plane toggle for a picked assembly
' component, and its load-time setup. The two status labels share the regular and underline fonts
' built in InitializeFonts, which Load calls before the form can be hovered. On load, the form
' hides its "Only…" buttons, fills the printer list with the system default preselected, then
' awaits the latest version lookup and hands both version strings to UpdateVersionStatus. The
' isUpdateAvailable flag decides the resting colour of the second label.
Imports Inventor
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System
Imports Microsoft.Office.Interop ' 添加对 Excel 的引用

Partial Public Class DORDERIXForm
    Inherits System.Windows.Forms.Form

    '初始化字体
    Private Sub InitializeFonts()
        ' Both fonts derive from Label1's font, so both labels keep the same family and size and
        ' only the style changes.
        regularFont = New System.Drawing.Font(ToolStripStatusLabel1.Font, FontStyle.Regular)
        underlineFont = New System.Drawing.Font(ToolStripStatusLabel1.Font, FontStyle.Underline)
    End Sub

    '当鼠标悬停在ToolStripStatusLabel1上时更改字体样式和颜色
    Private Sub ToolStripStatusLabel1_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripStatusLabel1.MouseEnter
        ToolStripStatusLabel1.Font = underlineFont
        ToolStripStatusLabel1.ForeColor = System.Drawing.Color.Blue
    End Sub

    '当鼠标离开ToolStripStatusLabel1时恢复字体样式和颜色
    Private Sub ToolStripStatusLabel1_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripStatusLabel1.MouseLeave
        ToolStripStatusLabel1.Font = regularFont
        ToolStripStatusLabel1.ForeColor = SystemColors.ControlText
    End Sub

    '当ToolStripStatusLabel2被点击时打开指定的网页
    Private Sub ToolStripStatusLabel2_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel2.Click
        ' Launching runs on a pool thread so the UI thread is not held while the shell opens the
        ' page; any failure is swallowed, so nothing is shown to the user.
        Task.Run(Sub()
                     Try
                         System.Diagnostics.Process.Start("https://homepage.example")
                     Catch ex As Exception
                         ' 异常处理
                     End Try
                 End Sub)
    End Sub

    '当鼠标悬停在ToolStripStatusLabel2上时更改字体样式和颜色
    Private Sub ToolStripStatusLabel2_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripStatusLabel2.MouseEnter
        ToolStripStatusLabel2.Font = underlineFont
        ToolStripStatusLabel2.ForeColor = System.Drawing.Color.Blue
    End Sub

    '当鼠标离开ToolStripStatusLabel2时恢复字体样式和颜色
    Private Sub ToolStripStatusLabel2_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripStatusLabel2.MouseLeave
        ToolStripStatusLabel2.Font = regularFont
        ' The resting colour follows isUpdateAvailable, so the label stays red after hover while
        ' an update is flagged.
        If Not isUpdateAvailable Then
            ToolStripStatusLabel2.ForeColor = SystemColors.ControlText
        Else
            ToolStripStatusLabel2.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

#Region "菜单项_关于"
    ''' <summary>
    ''' The About window is modeless and owned by Inventor's main frame window, so it stays with
    ''' Inventor rather than with this form.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' 检查about是否被释放掉
        If About_Form Is Nothing OrElse About_Form.IsDisposed Then
            ' 如果about对象被释放掉或未初始化，则重新创建一个about实例
            About_Form = New about()
            ' 显示当前窗体
            About_Form.Show(New Globals.WindowWrapper(Globals.g_inventorApplication.MainFrameHWND))
        Else
            ' 如果about对象尚未释放，则将其置于最上层
            About_Form.BringToFront()
        End If
    End Sub
#End Region

#Region "软件优化_焦点丢失消除"

    Private Sub DORDERIXForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Only writes to the debug output and changes no state.
        Debug.Print("FORM Activated")
    End Sub

#End Region

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        If g_inventorApplication.Documents.Count = 0 Then
            MsgBox("请打开零件文档")
            Exit Sub
        End If

        Dim oDoc As Document
        oDoc = g_inventorApplication.ActiveDocument

        ' Only assembly documents get past this point, because the pick filter below selects leaf
        ' occurrences inside an assembly.
        If oDoc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("请打开装配体。")
            Exit Sub
        End If
        Dim oOcc As ComponentOccurrence
        oOcc = g_inventorApplication.CommandManager.Pick(SelectionFilterEnum.kAssemblyLeafOccurrenceFilter, "选择零部件")

        Dim oWP As WorkPlane

        ' From here to the end of the method, any runtime error silently moves on to the next
        ' statement.
        On Error Resume Next

        ' Each work plane of the picked component's own document is flipped individually, so
        ' visible planes become hidden and hidden ones visible, rather than all being set to one
        ' state.
        For Each oWP In oOcc.Definition.Document.ComponentDefinition.WorkPlanes
            If oWP.Visible = True Then
                oWP.Visible = False
            Else
                If oWP.Visible = False Then
                    oWP.Visible = True
                End If
            End If
        Next

        ' Redraws the active view so the changed plane visibility appears immediately.
        g_inventorApplication.ActiveView.Update()

    End Sub

    Private Async Sub DORDERIXForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 设置ThumbnailPictureBox的初始化图片和不可见的控件隐藏
        Me.ThumbnailPictureBox.Image = My.Resources.lnvlogo100
        Me.OnlyDaihaoButton.Visible = False
        Me.OnlyMingChengButton.Visible = False
        Me.OnlyMassButton.Visible = False
        Me.OnlyBeiZhuButton.Visible = False
        Me.OnlySheJiButton.Visible = False
        Me.OnlyCailiaoButton.Visible = False
        Me.OnlyBiaoZhuButton.Visible = False
        Me.OnlyLiaohaoButton.Visible = False
        Me.OnlyWriteDaihaoButton.Visible = False
        Me.OnlyWriteMingChengButton.Visible = False
        Me.OnlyWriteMassButton.Visible = False
        Me.OnlyWriteCaiLiaoButton.Visible = False
        Me.OnlyWriteBeiZhuButton.Visible = False
        Me.OnlyWriteBiaoZhuButton.Visible = False
        Me.OnlyWriteSheJiButton.Visible = False
        Me.OnlyWriteLiaoHaoButton.Visible = False


        ' 获取默认打印机名称
        Dim printerDocument As New Printing.PrintDocument()
        ' A freshly created PrintDocument reports the system default printer in its settings.
        Dim defaultPrinterName As String = printerDocument.PrinterSettings.PrinterName

        ' 获取所有打印机名称并添加到ComboBox中
        For Each printerName As String In Printing.PrinterSettings.InstalledPrinters
            Printer_ComboBox.Items.Add(printerName)

            ' 如果当前打印机名称与默认打印机名称匹配，则将ComboBox的选定索引设置为该打印机
            If printerName = defaultPrinterName Then
                ' Selecting by IndexOf returns the first matching entry, which is the one just
                ' added because installed printer names are added in order.
                Printer_ComboBox.SelectedIndex = Printer_ComboBox.Items.IndexOf(printerName)
            End If
        Next

        ' 调用初始化字体的方法
        InitializeFonts()

        ' 调用方法获取程序版本号和最新版本号
        Dim appVersion As String = GetAssemblyVersion()
        ' Awaiting hands control back to the message loop, so the form is shown and usable before
        ' the version lookup finishes and the status is updated.
        Dim latestVersion As String = Await GetMessageFromUrl(latestVersionApiUrl, "latest_version")

        ' 更新窗体上的版本状态
        UpdateVersionStatus(appVersion, latestVersion)

    End Sub

End Class
