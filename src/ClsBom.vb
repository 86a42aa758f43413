' Builds a list of the assembly rows in an Inventor assembly's structured BOM. For each one it
' records its properties, a drawing check and a state check, and for some it also records its
' direct children. The constructor must run first: it creates the empty list and a progress bar
' sized to the document's referenced assemblies. BOMQuery then configures the BOM and starts
' QueryBOMRowProperties, which walks every row recursively, appends entries and advances the
' progress bar.
Imports Inventor

Public Class ClsBom
    Public asmDoclist As List(Of ExpandableMX)
    Public oProgressBar As Inventor.ProgressBar
    Private m_disposed As Boolean
    Sub New(ByVal cDoc As Document)
        asmDoclist = New List(Of ExpandableMX)
        m_disposed = False
        Dim allasmcount As Integer = 0
        ' The progress bar maximum counts referenced assembly documents, so 3 referenced
        ' assemblies give a maximum of 3.
        For Each oDoc As Document In cDoc.AllReferencedDocuments
            If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                allasmcount += 1
            End If
        Next
        oProgressBar = g_inventorApplication.CreateProgressBar(False, allasmcount, "正在处理可展开装配体及其子明细数据，请稍后", False, 0)
        oProgressBar.Message = "正在获取所有子装配体明细数据"
        oProgressBar.UpdateProgress()
    End Sub
    Sub Dispose()
        'Dispose of the object and clean up the resources
        If Not m_disposed Then
            Finalize()
            m_disposed = True
            GC.SuppressFinalize(Me)
        End If
    End Sub
    Sub BOMQuery(ByVal oDoc As AssemblyDocument, ByVal FirstLevelOnly As Boolean)
        ' The list is cleared before anything can fail, so if setting the first-level option
        ' throws, the list stays empty after the early exit.
        asmDoclist.Clear()
        Dim oBOM As BOM
        oBOM = oDoc.ComponentDefinition.BOM
        Try
            If FirstLevelOnly = True Then
                ' This option is set before the structured view is enabled, and the view is read
                ' only after that.
                oBOM.StructuredViewFirstLevelOnly = True
            Else
                oBOM.StructuredViewFirstLevelOnly = False
            End If
        Catch ex As Exception
            MsgBox("错误提示: " & ex.Message & "  当前打开的文件可能是只读的，请重新打开并设置可编辑")
            Exit Sub
        End Try
        oBOM.StructuredViewEnabled = True
        ' The structured view is fetched by its localized display name, not by index.
        Dim oBOMView As BOMView = oBOM.BOMViews.Item("结构化")
        QueryBOMRowProperties(oBOMView.BOMRows)
    End Sub
    Private Sub QueryBOMRowProperties(ByVal oBOMRows As BOMRowsEnumerator)
        Dim i As Long
        Dim numRows As Long
        Dim oRow As BOMRow
        Dim oCompDef As ComponentDefinition
        Dim oRowDoc As Document
        numRows = oBOMRows.Count
        ' Inventor collections are 1-based, so rows run from 1 to Count.
        For i = 1 To numRows
            oRow = oBOMRows.Item(CInt(i))
            ' Only the first component definition of each row is read.
            oCompDef = oRow.ComponentDefinitions.Item(1)
            oRowDoc = oCompDef.Document
            Dim _expmx As New ExpandableMX
            ' Part rows get no entry, but the recursion below still visits their child rows.
            If oRowDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                '判断是否可展开，只加入装配文件
                Dim odocInfo As New clsDocInfo
                odocInfo.odoc = oRowDoc
                _expmx.xuhao = oRow.ItemNumber
                _expmx.daihao = odocInfo.DaiHao
                _expmx.mingcheng = odocInfo.MingCheng
                _expmx.cailiao = odocInfo.Cailiao
                _expmx.weight = odocInfo.Mass
                _expmx.shuliang = CStr(oRow.ItemQuantity)
                _expmx.path = oRowDoc.FullFileName
                _expmx.beizhu = odocInfo.BeiZhu
                ' The material code comes from the named custom property set, read through
                ' clsDocInfo's default indexer.
                _expmx.liaohao = odocInfo("物料编码", "Inventor User Defined Properties")
                '图纸检查
                Dim idwpath As String = System.IO.Path.ChangeExtension(oRowDoc.FullFileName, "idw")
                Dim dorderix As New Cls_OpenVault
                _expmx.idw = dorderix.Check_file_exist_by_path(idwpath)

                ' The state, expand flag and time come from one Check_zhumx_state call keyed by
                ' file path and drawing number.
                Dim zt As Check_zhumx_state_res = Check_zhumx_state(_expmx.path, _expmx.daihao)
                _expmx.state = zt.state
                _expmx.zhankai = zt.zhankai
                _expmx.adtime = zt.adtime
                '如果当前子装配体有图纸，不需要查其明细
                If _expmx.idw = "" Then
                    '非顶层子装配体搜集子明细数据
                    Dim childList As New List(Of ZiMingxi)
                    If oRow.ChildRows IsNot Nothing Then
                        For Each oChildRow As BOMRow In oRow.ChildRows
                            Dim oChildCompDef As ComponentDefinition = oChildRow.ComponentDefinitions.Item(1)
                            Dim oChildDoc As Document = oChildCompDef.Document
                            Dim odocinfo_ziminxi As New clsDocInfo
                            odocinfo_ziminxi.odoc = oChildDoc
                            Dim _zimx As New ZiMingxi
                            With _zimx
                                .xuhao = oChildRow.ItemNumber
                                .daihao = odocinfo_ziminxi.DaiHao
                                .mingcheng = odocinfo_ziminxi.MingCheng
                                .cailiao = odocinfo_ziminxi.Cailiao
                                .weight = odocinfo_ziminxi.Mass
                                .shuliang = CStr(oChildRow.ItemQuantity)
                                .beizhu = odocinfo_ziminxi.BeiZhu
                                .liaohao = odocinfo_ziminxi("物料编码", "Inventor User Defined Properties")
                                .path = oChildDoc.FullFileName
                                Dim fext As String = System.IO.Path.GetExtension(_zimx.path)
                                ' The comparison is case-sensitive, so a child file ending in
                                ' ".IAM" is marked not expandable.
                                If fext = ".iam" Then
                                    _zimx.expandable = True
                                Else
                                    _zimx.expandable = False
                                End If
                            End With
                            childList.Add(_zimx)
                        Next
                    End If
                    _expmx.childlist = childList
                End If
                asmDoclist.Add(_expmx)
                ' The progress message shows the last added assembly's daihao, and each added
                ' entry advances the bar by one step.
                oProgressBar.Message = _expmx.daihao
                oProgressBar.UpdateProgress()
            End If
            '第二层包含以下两行，可以获取更低层BOMRow
            If oRow.ChildRows IsNot Nothing Then
                ' Recursion covers every row with children, so a nested assembly gets its own
                ' entry even when its parent already listed it as a child.
                QueryBOMRowProperties(oRow.ChildRows)
            End If
        Next
    End Sub
End Class
