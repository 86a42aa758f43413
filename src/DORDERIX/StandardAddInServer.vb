' Implements the Inventor add-in server. Activate stores the application in the shared
' g_inventorApplication, works out the add-in and template folders, and hooks UI and application
' events. On first load it also builds the command buttons and four ribbon tabs, then checks a
' remote enable flag that can tear them down again. Each button's OnExecute handler checks that a
' suitable document is open and hands the work to DORDERIXModule, DockWindow or a single-instance
' form. A ribbon reset deletes every button definition and tab and rebuilds them through
' AddToUserInterface.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO
Imports System.Configuration.Install
Imports System.Reflection
Imports Inventor
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices


Namespace DORDERIX
    ''' <summary>
    ''' This is the primary AddIn Server class that implements the ApplicationAddInServer interface
    ''' that all Inventor AddIns are required to implement. The communication between Inventor and
    ''' the AddIn is via the methods on this interface.
    ''' </summary>
    <GuidAttribute("8e33e06a-f9cd-4b62-962b-9d4f5e556b1b"), ProgIdAttribute("DORDERIX.StandardAddInServer")> _
	Public Class StandardAddInServer
		Implements Inventor.ApplicationAddInServer
		
#Region "私有变量"
		
		''' <summary>
		''' Held WithEvents so the ribbon-reset event reaches this class. Deactivate also checks
		''' whether it is Nothing to tell whether the tabs were already deleted by DiableSelnotra.
		''' </summary>
		Private WithEvents m_uiEvents As UserInterfaceEvents					' UI事件
		Private WithEvents m_appEvents As ApplicationEvents                     ' 程序事件
		
		' 菜单栏
		Dim FLMcustomTab As RibbonTab
		''' <summary>
		''' There is one tab per ribbon: part, assembly, drawing and the no-document ribbon. All
		''' four share one internal name but sit on different ribbons, and they are always deleted
		''' together on reset, disable or unload.
		''' </summary>
		Dim FLMcustomTab_asm As RibbonTab
		Dim FLMcustomTab_drw As RibbonTab
		Dim FLMcustomTab_zero As RibbonTab '图纸太打开时，没有文档也能显示命令

		''' <summary>
		''' Each definition is created once in AddToUserInterface, and the same object is placed on
		''' several tabs. One OnExecute handler therefore serves every tab the button appears on.
		''' </summary>
		Private WithEvents ZhuanzhiCmd As ButtonDefinition                      ' 打开目录命令
		Private WithEvents PrintA4Cmd As ButtonDefinition                       ' 打印A4
		Private WithEvents PrintA3Cmd As ButtonDefinition                       ' 打印A3
		Private WithEvents OutputDwgCmd As ButtonDefinition                     ' 导出DWG图纸
		Private WithEvents ShowDockWdCmd As ButtonDefinition                    ' 显示边栏
		Private WithEvents DarkModeCmd As ButtonDefinition                      ' 暗色面板
		Private WithEvents CopyCmd As ButtonDefinition  						' 复制设计
		Private WithEvents SheetmetalCmd As ButtonDefinition  					' 简易钣金件
		Private WithEvents VisualReplaceCmd As ButtonDefinition                 ' 实体替换
		Private WithEvents aboutCmd As ButtonDefinition							' 关于
		Private WithEvents ReorderBalloonCmd As ButtonDefinition                ' 序号排序
		Private WithEvents ramcolorCmd As ButtonDefinition  					' 随机颜色命令
		Private WithEvents ClearColorCmd As ButtonDefinition  					' 清除颜色命令
		Private WithEvents ShowplaneCmd As ButtonDefinition                     ' 显示零件工作面
		
		''' <summary>
		''' Records which theme was last applied to the dock panel. It starts False, so the first
		''' click switches to the dark theme.
		''' </summary>
		Private darkModeEnabled As Boolean = False
		''' <summary>
		''' These forms are single-instance. Each handler reuses the existing form unless the field
		''' is Nothing or the form was disposed when the user closed it.
		''' </summary>
		Private copyAsForm As copyas = Nothing
		Private SheetMetal_Form As SheetMetalForm = Nothing
		Private About_Form As about = Nothing
		
#End Region
		
		Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
			' This function is called by Inventor when the AddIn is unloaded. The AddIn will be
			' unloaded either manually by the user or automatically when Inventor shuts down.
			
			' A disable answer (DiableSelnotra) has released the events and deleted the tabs already.
			Dim tabsDeleted As Boolean = m_uiEvents Is Nothing
			
			' Release objects.
			m_appEvents = Nothing
			m_uiEvents = Nothing
			
			' Cleared before the tabs are removed. The tab objects are still held in their own
			' fields, so deleting them below does not need the application object.
			g_inventorApplication = Nothing
			
			'Delete our GUI changes
			If Not tabsDeleted Then
				' Skipped when m_uiEvents was already Nothing on entry, which happens after the
				' disable path. That path has deleted the tabs, so they are not deleted a second
				' time.
				FLMcustomTab.Delete
				FLMcustomTab_asm.Delete
				FLMcustomTab_drw.Delete
				FLMcustomTab_zero.Delete
			End If
			
			' Forces a collection and waits for finalizers so the COM wrappers of the released
			' Inventor objects are freed while the add-in unloads.
			System.GC.Collect()
			System.GC.WaitForPendingFinalizers()
		End Sub
		
		' This property is provided to allow the AddIn to expose an API of its own to other
		' programs. Typically, this  would be done by implementing the AddIn's API
		' interface in a class and returning that class object through this property.
		Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation
			Get
				' No automation API is exposed, so callers always receive Nothing.
				Return Nothing
			End Get
		End Property
		
		Public Sub ExecuteCommand(ByVal commandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand
			' Note:this method is now obsolete, you should use the 
			' ControlDefinition functionality for implementing commands.
		End Sub
		
#Region "添加UI界面"
		''' <summary>
		''' Creates all fourteen button definitions, then adds a tab with a base panel and a
		''' function panel to the Part, Assembly, Drawing and ZeroDoc ribbons. The internal names
		''' are fixed strings, so the reset handler deletes the old definitions before calling this
		''' again.
		''' </summary>
		Private Sub AddToUserInterface()
			'在这里添加他的工具栏
			Dim oControlDefs As ControlDefinitions = g_inventorApplication.CommandManager.ControlDefinitions

			' Icons come from embedded resources and are converted to the picture type Inventor
			' expects. This single image is used as both the small and the large icon.
			Dim mulu As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.mulu)
			
			'Inventor内置了图标的资源,我们使用内置的任何一个图标都容易录入bug.所以需要将图标放在项目中,然后通过常量将他的bytes获得.之后在ToIPictureDisp函数中进行转换即可.
			
			ZhuanzhiCmd = oControlDefs.AddButtonDefinition("打开目录", "DORDERIXZhuanzhiCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "测试描述", "在浏览器中打开当前文件", mulu, mulu, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			' From here on, separate 16- and 32-pixel images supply the small and large icons.
			Dim sidebar As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.sidebar16)
			Dim sidebar2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.sidebar32)
			
			ShowDockWdCmd = oControlDefs.AddButtonDefinition("显示边栏", "DORDERIXShowDockWdCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "显示边栏", "显示边栏", sidebar, sidebar2, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim dark As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.dark16)
			Dim dark2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.dark32)
			
			DarkModeCmd = oControlDefs.AddButtonDefinition("暗色模式", "DORDERIXDarkModeCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "暗色模式", "暗色模式", dark, dark2, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim printer As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.printer16)
			Dim printer2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.printer32)
			
			' A4 and A3 share one icon pair; only the names and texts differ.
			PrintA4Cmd = oControlDefs.AddButtonDefinition("打印A4", "DORDERIXPrintA4Cmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "自动打印A4图纸", "自动最佳状态打印A4图纸", printer, printer2, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			PrintA3Cmd = oControlDefs.AddButtonDefinition("打印A3", "DORDERIXPrintA3Cmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "自动打印A3图纸", "自动最佳状态打印A3图纸", printer, printer2, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim dwg As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.DWG16)
			Dim dwg2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.DWG32)
			OutputDwgCmd = oControlDefs.AddButtonDefinition("导出DWG", "DORDERIXOutputDwgCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "自动导出dwg图纸", "自动导出dwg图纸", dwg, dwg2, ButtonDisplayEnum.kDisplayTextInLearningMode)

			Dim copy2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.copy216)
			Dim copy32 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.copy232)
			
			' From this button on, the internal names no longer carry the DORDERIX prefix used by
			' the first six.
			CopyCmd = oControlDefs.AddButtonDefinition("复制设计", "CopyDesignCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "复制设计", "复制设计", copy2, copy32, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim sheeticon2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.sheetmetalico16)
			Dim sheeticon32 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.sheetmetalico32)
			
			SheetmetalCmd = oControlDefs.AddButtonDefinition("简易钣金件", "SheetmetalCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "简易钣金件", "简易钣金件", sheeticon2, sheeticon32, ButtonDisplayEnum.kDisplayTextInLearningMode)
			Dim replace As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.replace16)
			Dim replace2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.replace32)
			VisualReplaceCmd = oControlDefs.AddButtonDefinition("实体替换", "VisualReplaceCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "实体替换", "实体替换", replace, replace2, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim reorder As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.xuhao16)
			Dim reorder2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.xuhao32)
			
			ReorderBalloonCmd = oControlDefs.AddButtonDefinition("序号排序", "ReorderBalloonCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "序号排序", "序号排序", reorder, reorder2, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim ramcolorCmd2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.ramcolor16)
			Dim ramcolorCmd32 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.ramcolor32)
			
			ramcolorCmd = oControlDefs.AddButtonDefinition("随机颜色", "ramcolorCmdCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "随机颜色", "随机颜色", ramcolorCmd2, ramcolorCmd32, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim clearColor As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.ClearColor16)
			Dim clearColor32 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.ClearColor32)

			ClearColorCmd = oControlDefs.AddButtonDefinition("清除颜色", "ClearColorCmdCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "清除颜色", "清除颜色", clearColor, clearColor32, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim showplane As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.pingmian16)
			Dim showplane32 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.pingmian32)
			ShowplaneCmd = oControlDefs.AddButtonDefinition("显示工作面", "ShowplaneCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "显示工作面", "显示工作面", showplane, showplane32, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			Dim logo As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.logo16)
			Dim logo2 As stdole.IPictureDisp = PictureDispConverter.ToIPictureDisp(My.Resources.logo32)

			aboutCmd = oControlDefs.AddButtonDefinition("关于", "aboutCmd", CommandTypesEnum.kQueryOnlyCmdType, AddInClientID(), "关于", "关于", logo, logo2, ButtonDisplayEnum.kDisplayTextInLearningMode)
			
			'逐个添加工具栏中的内容
			' 零件
			Dim oRibbon As Inventor.Ribbon = g_inventorApplication.UserInterfaceManager.Ribbons("Part")
			' No target tab is given, so the tab is simply added to the Part ribbon. The last
			' False keeps it from being contextual.
			FLMcustomTab = oRibbon.RibbonTabs.Add("SELNOTRA Tools", "DorderixAddin", AddInClientID(), "", False, False)
			
			Dim oPanel1 As RibbonPanel = FLMcustomTab.RibbonPanels.Add("基本模块", "DORDERIX_base_panel", AddInClientID(), "", False)
			' In the base panel the second argument is False, giving small icons. The function
			' panel below passes True for large icons. Both show text.
			oPanel1.CommandControls.AddButton(ZhuanzhiCmd, False, True)
			oPanel1.CommandControls.AddButton(ShowDockWdCmd, False, True)
			oPanel1.CommandControls.AddButton(DarkModeCmd, False, True)
			
			Dim oPanel2 As RibbonPanel = FLMcustomTab.RibbonPanels.Add("功能模块", "funtion_tools_panel", AddInClientID(), "", False)
			oPanel2.CommandControls.AddButton(CopyCmd, True, True)
			oPanel2.CommandControls.AddButton(SheetmetalCmd, True, True)
			
			' The part tab leaves out the replace, work-plane, balloon and colour commands, whose
			' handlers accept only assemblies or drawings.
			oPanel2.CommandControls.AddButton(aboutCmd, True, True)
			
			'装配体
			Dim oRibbon_asm As Inventor.Ribbon = g_inventorApplication.UserInterfaceManager.Ribbons("Assembly")
			FLMcustomTab_asm = oRibbon_asm.RibbonTabs.Add("SELNOTRA Tools", "DorderixAddin", AddInClientID(), "", False, False)
			
			Dim oPanel1_asm As RibbonPanel = FLMcustomTab_asm.RibbonPanels.Add("基本模块", "DORDERIX_base_panel", AddInClientID(), "", False)
			oPanel1_asm.CommandControls.AddButton(ZhuanzhiCmd, False, True)
			oPanel1_asm.CommandControls.AddButton(ShowDockWdCmd, False, True)
			oPanel1_asm.CommandControls.AddButton(DarkModeCmd, False, True)
			
			Dim oPanel2_asm As RibbonPanel = FLMcustomTab_asm.RibbonPanels.Add("功能模块", "funtion_tools_panel", AddInClientID(), "", False)
			oPanel2_asm.CommandControls.AddButton(CopyCmd, True, True)
			oPanel2_asm.CommandControls.AddButton(SheetmetalCmd, True, True)
			oPanel2_asm.CommandControls.AddButton(VisualReplaceCmd, True, True)
			
			oPanel2_asm.CommandControls.AddButton(ShowplaneCmd, True, True)
			
			'--------------------------------------------------------------------------------------------
			'创建一个ObjectCollection并添加非默认命令
			Dim cb As Inventor.ObjectCollection = g_inventorApplication.TransientObjects.CreateObjectCollection(System.Reflection.Missing.Value)
			' The collection holds the split button's extra entries. ramcolorCmd is the default
			' face, and clear colour sits in its drop-down. The same collection is reused for the
			' ZeroDoc tab.
			cb.Add(ClearColorCmd)
			'添加分裂按钮
			oPanel2_asm.CommandControls.AddSplitButton(ramcolorCmd, cb, True, True, "", False)
			'--------------------------------------------------------------------------------------------
			
			oPanel2_asm.CommandControls.AddButton(aboutCmd, True, True)
			
			'图纸
			Dim oRibbon_drw As Inventor.Ribbon = g_inventorApplication.UserInterfaceManager.Ribbons("Drawing")
			' The drawing tab adds print and DWG export to the base panel. Its function panel
			' keeps only balloon ordering and about.
			FLMcustomTab_drw = oRibbon_drw.RibbonTabs.Add("SELNOTRA Tools", "DorderixAddin", AddInClientID(), "", False, False)

			Dim oPanel1_drw As RibbonPanel = FLMcustomTab_drw.RibbonPanels.Add("基本模块", "DORDERIX_base_panel", AddInClientID(), "", False)
			oPanel1_drw.CommandControls.AddButton(ZhuanzhiCmd, False, True)
			oPanel1_drw.CommandControls.AddButton(PrintA4Cmd, False, True)
			oPanel1_drw.CommandControls.AddButton(PrintA3Cmd, False, True)
			oPanel1_drw.CommandControls.AddButton(OutputDwgCmd, False, True)
			oPanel1_drw.CommandControls.AddButton(ShowDockWdCmd, False, True)
			oPanel1_drw.CommandControls.AddButton(DarkModeCmd, False, True)
			
			Dim oPanel2_drw As RibbonPanel = FLMcustomTab_drw.RibbonPanels.Add("功能模块", "funtion_tools_panel", AddInClientID(), "", False)
			oPanel2_drw.CommandControls.AddButton(ReorderBalloonCmd, True, True)
			oPanel2_drw.CommandControls.AddButton(aboutCmd, True, True)
			
			'图纸太打开时，没有文档也能显示命令
			Dim oRibbon_zero As Inventor.Ribbon = g_inventorApplication.UserInterfaceManager.Ribbons("ZeroDoc")
			' The ZeroDoc ribbon shows when no document is open, so this tab carries almost every
			' command. Each handler then rejects the call if no fitting document is active.
			FLMcustomTab_zero = oRibbon_zero.RibbonTabs.Add("SELNOTRA Tools", "DorderixAddin", AddInClientID(), "", False, False)
			
			Dim oPanel1_zero As RibbonPanel = FLMcustomTab_zero.RibbonPanels.Add("基本模块", "DORDERIX_base_panel", AddInClientID(), "", False)
			oPanel1_zero.CommandControls.AddButton(ZhuanzhiCmd, False, True)
			oPanel1_zero.CommandControls.AddButton(PrintA4Cmd, False, True)
			oPanel1_zero.CommandControls.AddButton(PrintA3Cmd, False, True)
			oPanel1_zero.CommandControls.AddButton(OutputDwgCmd, False, True)
			oPanel1_zero.CommandControls.AddButton(ShowDockWdCmd, False, True)
			oPanel1_zero.CommandControls.AddButton(DarkModeCmd, False, True)
			
			Dim oPanel2_zero As RibbonPanel = FLMcustomTab_zero.RibbonPanels.Add("功能模块", "funtion_tools_panel", AddInClientID(), "", False)
			oPanel2_zero.CommandControls.AddButton(CopyCmd, True, True)
			oPanel2_zero.CommandControls.AddButton(SheetmetalCmd, True, True)
			oPanel2_zero.CommandControls.AddButton(VisualReplaceCmd, True, True)
			oPanel2_zero.CommandControls.AddButton(ReorderBalloonCmd, True, True)
			oPanel2_zero.CommandControls.AddSplitButton(ramcolorCmd, cb, True, True, "", False)
			
			oPanel2_zero.CommandControls.AddButton(aboutCmd, True, True)
			
		End Sub
		
		''' <summary>
		''' Inventor raises this when the ribbon is reset. Every definition and tab is deleted first
		''' so that AddToUserInterface can recreate them under the same internal names.
		''' </summary>
		Private Sub m_uiEvents_OnResetRibbonInterface(Context As NameValueMap) Handles m_uiEvents.OnResetRibbonInterface
			'===== 重新添加这个按钮控件 ====
			ZhuanzhiCmd.Delete
			ShowDockWdCmd.Delete
			DarkModeCmd.Delete
			PrintA4Cmd.Delete
			PrintA3Cmd.Delete
			OutputDwgCmd.Delete
			CopyCmd.Delete
			SheetmetalCmd.Delete
			VisualReplaceCmd.Delete
			ReorderBalloonCmd.Delete
			aboutCmd.Delete
			ramcolorCmd.Delete
			ClearColorCmd.Delete
			ShowplaneCmd.Delete
			
			'Delete our GUI changes
			FLMcustomTab.Delete
			FLMcustomTab_asm.Delete
			FLMcustomTab_drw.Delete
			FLMcustomTab_zero.Delete
			
			AddToUserInterface()
		End Sub
#End Region
		
		'打开目录
		Private Sub ZhuanzhiCmd_OnExecute(NameValues As NameValueMap) Handles ZhuanzhiCmd.OnExecute
			' Documents.Count is checked before ActiveDocument is read, because with no document
			' open there is no path to take.
			If g_inventorApplication.Documents.Count = 0 Then
				MessageBox.Show("当前无正在打开的图档")
			Else
				Dim oDoc As Inventor.Document = g_inventorApplication.ActiveDocument
				'获取当前打开文档的路径
				Dim fullPath As String = oDoc.FullDocumentName
				' The full file name is passed, not just its folder, so the folder can be shown
				' with this file selected.
				DORDERIXModule.OpenFolderAndSelectSpecialFile(fullPath)
			End If
			
		End Sub
		
		Private Sub PrintA4Cmd_OnExecute(NameValues As NameValueMap) Handles PrintA4Cmd.OnExecute
			' Unlike most other handlers, no document check is made before the call.
			DORDERIXModule.A4("")
		End Sub
		
		Private Sub PrintA3Cmd_OnExecute(NameValues As NameValueMap) Handles PrintA3Cmd.OnExecute
			DORDERIXModule.A3("")
		End Sub
		
		Private Sub OutputDwgCmd_OnExecute(NameValues As NameValueMap) Handles OutputDwgCmd.OnExecute
			If g_inventorApplication.Documents.Count = 0 Then
				MsgBox("请打开工程图文档")
			Else
				Dim oDoc As Document = g_inventorApplication.ActiveDocument
				' DWG export is accepted only when the active document is a drawing.
				If oDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
					MsgBox("请打开工程图。")
				Else
					Try
						' The PDF is published first, then the DWG. An exception from either lands
						' in the catch, whose message asks the user to export once by hand so
						' later runs reuse those options.
						DORDERIXModule.PublishPDF(oDoc)
						DORDERIXModule.output_dwg(oDoc)
					Catch ex As Exception
						MsgBox("请手动按你的需求去导出一次dwg，后续将按此次的执行的选项进行自动导出dwg和PDF")
					End Try
				End If
			End If
			
		End Sub
		
		'显示停靠窗口
		Private Sub ShowDockWdCmd_OnExecute(NameValues As NameValueMap) Handles ShowDockWdCmd.OnExecute
			' DockShown decides the branch, so each click shows a hidden window or hides a visible
			' one.
			If DockWindow.DockShown = True Then
				DockWindow.DockVis(False)
			Else
				DockWindow.DockVis(True)
			End If
		End Sub

		'删除功能
		Private Sub DiableSelnotra()
			' Release objects.
			m_appEvents = Nothing
			' Clearing this field is what Deactivate later checks to know that the tabs are
			' already gone.
			m_uiEvents = Nothing
			
			g_inventorApplication = Nothing
			
			'Delete our GUI changes
			FLMcustomTab.Delete
			FLMcustomTab_asm.Delete
			FLMcustomTab_drw.Delete
			FLMcustomTab_zero.Delete
			
			' Also deletes the dockable window. Activate calls this only after SetDockableWindow
			' has created it.
			DockWindow.oWindow.Delete()
			
		End Sub
		
		'夜间模式
		Private Sub DarkModeCmd_OnExecute(NameValues As NameValueMap) Handles DarkModeCmd.OnExecute
			' The call passes the opposite of the current state, and the flag is then flipped to
			' match. For example, False leads to SwitchTheme(..., True) and then darkModeEnabled
			' becomes True.
			If darkModeEnabled = True Then
				DORDERIXModule.SwitchTheme(DockWindow.PanelForm, False)
			Else
				DORDERIXModule.SwitchTheme(DockWindow.PanelForm, True)
			End If
			darkModeEnabled = Not darkModeEnabled
		End Sub
		
		'复制设计
		'如果打开另存为窗体，就不创建另一个相同与的窗体
		Private Sub CopyCmd_OnExecute(NameValues As NameValueMap) Handles CopyCmd.OnExecute
			' Copy design needs a part or an assembly. Having no document, or a drawing, is
			' rejected with a message.
			If g_inventorApplication.Documents.Count = 0 Then
				MsgBox("请打开零件或者装配体文档")
			Else
				If g_inventorApplication.ActiveDocument.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
					MsgBox("工程图视图不能进行复制设计。")
				Else
					' IsDisposed covers a form the user closed: the field still refers to the
					' disposed object, so a new form is created.
					If copyAsForm Is Nothing OrElse copyAsForm.IsDisposed Then
						' The form is shown with a wrapper around Inventor's main window handle as
						' its owner, so it stays above Inventor.
						copyAsForm = New copyas()
						' 使用自定义的IWin32Window类来创建包装器实例
						copyAsForm.Show(New Global.SELNOTRA.Globals.WindowWrapper(New IntPtr(g_inventorApplication.MainFrameHWND)))
					Else
						copyAsForm.BringToFront()
					End If
				End If
			End If
			
		End Sub
		
		''' <summary>
		''' There is no document check here, so the sheet-metal form opens even with nothing loaded.
		''' </summary>
		Private Sub SheetmetalCmd_OnExecute(NameValues As NameValueMap) Handles SheetmetalCmd.OnExecute
			'判断事件是否存在
			If SheetMetal_Form Is Nothing OrElse SheetMetal_Form.IsDisposed Then
				SheetMetal_Form = New SheetMetalForm()
				SheetMetal_Form.Show(New Global.SELNOTRA.Globals.WindowWrapper(New IntPtr(g_inventorApplication.MainFrameHWND)))
			Else
				SheetMetal_Form.BringToFront()
			End If

		End Sub
		
		'实体零件替换
		Private Sub VisualReplaceCmd_OnExecute(NameValues As NameValueMap) Handles VisualReplaceCmd.OnExecute
			If g_inventorApplication.Documents.Count = 0 Then
				MsgBox("请打开装配体文档")
			Else
				Dim Doc As Document = g_inventorApplication.ActiveDocument
				' Component replacement runs only when the active document is an assembly.
				If Doc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
					MsgBox("需要在装配体环境下使用。")
				Else
					DORDERIXModule.ReplaceComponent()
				End If
			End If
		End Sub
		
		'关于页面
		Private Sub aboutCmd_OnExecute(NameValues As NameValueMap) Handles aboutCmd.OnExecute
			' This uses the same reuse-or-recreate pattern as the copy and sheet-metal forms.
			If About_Form Is Nothing OrElse About_Form.IsDisposed Then
				About_Form = New about()
				About_Form.Show(New Global.SELNOTRA.Globals.WindowWrapper(New IntPtr(g_inventorApplication.MainFrameHWND)))
			Else
				About_Form.BringToFront()
			End If
		End Sub
		
		'图纸序号排序
		Private currentBalloonNumber As Integer = 0
		
		' 重新排列气泡编号
		Private Sub ReorderBalloonCmd_OnExecute(ByVal Context As Inventor.NameValueMap) Handles ReorderBalloonCmd.OnExecute
			UpdateBalloonNumbers()
		End Sub
		
		''' <summary>
		''' Asks for a start number, then lets the user pick balloons one at a time and numbers each
		''' value set in order. Finally it sorts the first parts list on the active sheet.
		''' currentBalloonNumber carries the next number from one pick to the next.
		''' </summary>
		Private Sub UpdateBalloonNumbers()
			' Exits early when no document is open or when the active document is not a drawing.
			If g_inventorApplication.Documents.Count = 0 Then
				MsgBox("请打开装配体文档")
				Exit Sub
			Else
				Dim oDoc As Document = g_inventorApplication.ActiveDocument
				If Not TypeOf oDoc Is DrawingDocument Then
					MessageBox.Show("当前文档不是工程图。")
					Exit Sub
				End If
			End If
		
			Dim commandManager As CommandManager = g_inventorApplication.CommandManager
			Dim selectedBalloons As New List(Of Balloon)
		
			' 让用户输入初始序号
			Dim userInputStr = InputBox("请输入初始序号（必须为整数）：", "输入初始序号", "1")
			' TryParse writes straight into currentBalloonNumber. A cancelled InputBox returns an
			' empty string and exits silently. Text such as "a" shows a message before exiting.
			If Integer.TryParse(userInputStr, currentBalloonNumber) Then
			Else
				If String.IsNullOrEmpty(userInputStr) Then
					Exit Sub
				Else
					MessageBox.Show("输入无效，请输入有效的数字。")
				End If
				Exit Sub
			End If
		
			' 持续让用户选择气泡 Balloon 直到用户不再选择
			Dim continueSelection As Boolean = True
			While continueSelection
				' Pick waits for the user. Pressing Esc returns Nothing, which ends the loop.
				Dim objPick = commandManager.Pick(SelectionFilterEnum.kDrawingBalloonFilter, "请选择一个 Balloon，按 Esc 键完成")
				If objPick IsNot Nothing AndAlso TypeOf objPick Is Balloon Then
					Dim b = DirectCast(objPick, Balloon)
					selectedBalloons.Add(b)
		
					' 更新 Balloon 的 ValueSet
					For j = 0 To b.BalloonValueSets.Count - 1
						Dim valueSet = b.BalloonValueSets.Item(j + 1)
						valueSet.Value = (currentBalloonNumber + j).ToString()
						' 使用 OverrideValue 设置自定义值
						valueSet.OverrideValue = valueSet.Value
					Next
					' Advances by the number of value sets, so the numbers continue across
					' balloons without gaps.
					currentBalloonNumber += b.BalloonValueSets.Count
				Else
					continueSelection = False
				End If
			End While
		
			' 更新所有选中的 Balloon
			For Each b In selectedBalloons
				' After picking is finished, each value set's Value is copied into OverrideValue
				' again on every selected balloon.
				For Each valueSet As BalloonValueSet In b.BalloonValueSets
					valueSet.OverrideValue = valueSet.Value
				Next
			Next
			
			'明细表排序
			currentBalloonNumber = 0 '序号归零
			' A sorting error is shown in full, but the renumbering already applied stays in
			' place.
			Try
				ProcessPartsList()
			Catch ex As Exception
				' 捕获并显示异常
				MsgBox(ex.ToString())
			End Try
			
		End Sub
		
		'明细栏排序
		Private Sub ProcessPartsList()
			' Reads ActiveDocument itself, so the drawing check is repeated here.
			Dim oDoc As Document = g_inventorApplication.ActiveDocument
			
			If Not TypeOf oDoc Is DrawingDocument Then
				MessageBox.Show("当前文档不是工程图。")
				Exit Sub
			End If
			
			Dim oDrawingDoc As DrawingDocument = DirectCast(oDoc, DrawingDocument)
			Dim sheetPartsLists As Inventor.PartsLists = oDrawingDoc.ActiveSheet.PartsLists
			
			If sheetPartsLists.Count > 0 Then
				' Only the first parts list on the active sheet is processed; any others are left
				' as they are.
				Dim oPartsList As Inventor.PartsList = sheetPartsLists.Item(1)
				' Pushes the parts-list item overrides into the BOM before the list is sorted.
				oPartsList.SaveItemOverridesToBOM()
				' The sort key is the title of the first column. The sort is ascending, with empty
				' second and third keys.
				Dim sortColumn As String = oPartsList.PartsListColumns(1).Title
				oPartsList.Sort(sortColumn, True, "", True, "", True)
			Else
				MessageBox.Show("工程图中没有明细表。")
			End If
		End Sub
		
		'随机颜色
		Private Sub ramcolorCmd_OnExecute(NameValues As NameValueMap) Handles ramcolorCmd.OnExecute
			If g_inventorApplication.Documents.Count = 0 Then
				MsgBox("请打开装配体文档")
			Else
				Dim Doc As Document = g_inventorApplication.ActiveDocument
				' Random colouring runs only when the active document is an assembly.
				If Doc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
					MsgBox("需要在装配体环境下使用。")
				Else
					DORDERIXModule.RandomColor()
				End If
			End If
		End Sub
		
		'清除颜色
		Private Sub ClearColorCmd_OnExecute(NameValues As NameValueMap) Handles ClearColorCmd.OnExecute
			If g_inventorApplication.Documents.Count = 0 Then
				MsgBox("请打开装配体文档")
			Else
				Dim Doc As Document = g_inventorApplication.ActiveDocument
				' Clearing colours has the same assembly-only check as random colouring.
				If Doc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
					MsgBox("需要在装配体环境下使用。")
				Else
					'进行清除颜色操作
					DORDERIXModule.ClearColor()
				End If
			End If
		End Sub
		
		'当前窗口图层显示隐藏
		Private Sub ShowplaneCmd_OnExecute(NameValues As NameValueMap) Handles ShowplaneCmd.OnExecute
			' Static keeps this value for the whole session. It is shared across all assemblies
			' and picked components, so clicks alternate between show and hide regardless of which
			' component is picked.
			Static toggleState As Boolean = True ' 切换状态，初始为显示
			' 检查当前文档类型
			If g_inventorApplication.Documents.Count = 0 Then
				MsgBox("请打开零件文档")
			Else
				Dim Doc As Document = g_inventorApplication.ActiveDocument
				' Only assemblies are accepted. The planes changed below belong to the picked
				' component's own definition document.
				If Doc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
					MsgBox("请打开装配体。")
				Else
					' 选择零部件
					Dim oCompOcc As ComponentOccurrence = DirectCast(g_inventorApplication.CommandManager.Pick(SelectionFilterEnum.kAssemblyOccurrenceFilter, "选择零部件"), ComponentOccurrence)
					
					' Pick returns Nothing when the user cancels, and the command then ends
					' without touching the view.
					If oCompOcc Is Nothing Then
						Return
					End If
					
					' 切换工作面的显示状态
					Try
						If toggleState Then
							' 设置显示
							For Each oWorkPlane As WorkPlane In oCompOcc.Definition.Document.ComponentDefinition.WorkPlanes
								oWorkPlane.Visible = True
							Next oWorkPlane
						Else
							' 设置隐藏
							For Each oWorkPlane As WorkPlane In oCompOcc.Definition.Document.ComponentDefinition.WorkPlanes
								oWorkPlane.Visible = False
							Next oWorkPlane
						End If
						
						' 切换状态为下一次点击做准备
						toggleState = Not toggleState
					Catch ex As Exception
						' An error skips the toggle, so the next click tries the same direction
						' again.
						MsgBox("发生错误: " & ex.Message)
					End Try
					' 更新视图
					g_inventorApplication.ActiveView.Update()
				End If
			End If
		End Sub
		
		' This method is called by Inventor when it loads the AddIn. The AddInSiteObject provides access
		' to the Inventor Application object. The FirstTime flag indicates if the AddIn is loaded for
		' the first time. However, with the introduction of the ribbon this argument is always true.
		Public Async Sub Activate(ByVal addInSiteObject As ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate
			' 启动AddInSiteObject在全局Inventor应用程序对象;
			g_inventorApplication = addInSiteObject.Application
			' 附加地址
			Dim oAddIn As ApplicationAddIn = addInSiteObject.Parent
			Dim location As String = oAddIn.Location
			' The trailing backslash lets other code append names directly. For a DLL in folder F,
			' Addin_Path becomes F\ and template_path becomes F\template\.
			Addin_Path = System.IO.Path.GetDirectoryName(location) + "\" ' addInSiteObject.Parent.Location
			template_path = Addin_Path + "template\"
			' 初始化Ui和软件事件
			m_uiEvents = g_inventorApplication.UserInterfaceManager.UserInterfaceEvents   				' 初始化UI事件
			' Events are hooked before the firstTime check, so the UI and application events are
			' connected on every activation.
			m_appEvents = g_inventorApplication.ApplicationEvents                          ' 初始化软件事件
			If firstTime Then
				'第一次启动运行
				'获取计算机的INVENTOR版本信息和机器码,并存入数组,供其他函数调用
				Try
					' A failure here only shows a message about a missing JSON library; loading
					' still continues.
					DORDERIXModule.GetInventorInfoAndMachineCode()
				Catch ex As Exception
					MsgBox("SELNOTRA tools 缺少Newtonsoft.Json.dll")
				End Try
				
				' The tabs must exist before DiableSelnotra can run, because that method deletes
				' them unconditionally.
				AddToUserInterface()
				' 设置dock停靠窗
				DockWindow.SetDockableWindow(g_inventorApplication, AddInClientID())
				
				'启用状态检查
				Dim es = Await DORDERIXModule.GetEnableFromUrl(enableApiUrl, "enable", ClientType)
				' Because Activate is Async Sub, it can return to Inventor at the Await with the
				' UI already built. Only a reply of exactly "disable" tears it down, and only on a
				' first-time load.
				If es = "disable" Then
					DiableSelnotra()
				End If
			End If
			
		End Sub
	End Class
End Namespace
