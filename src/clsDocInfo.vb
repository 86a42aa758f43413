' Wraps one Inventor document, held in odoc, and exposes its identity fields as string properties.
' Most getters derive their values live: the file name is split into 代号 and 名称, material and sheet
' thickness come from the component definition, mass comes from mass properties, and 物料编码 comes
' from a server lookup. Most setters instead store the value in a user-defined iProperty through
' the default Invproperty indexer, so a value written through a setter is generally not what the
' same getter returns next. odoc must be assigned before any member is used.
Imports Inventor
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' 文档信息获取类
''' </summary>
''' <remarks></remarks>
Public Class clsDocInfo
    Public odoc As Document


    ''' <summary>
    ''' item属性
    ''' </summary>
    ''' <param name="propName">"描述"</param>
    ''' <param name="setName">ItemPart</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property Invproperty(ByVal propName As String, ByVal setName As String) As String
        Get
            ' The set lookup comes before On Error Resume Next, so an unknown set name raises to
            ' the caller; only a missing property inside the set is trapped.
            Dim propSet As PropertySet = odoc.PropertySets.Item(setName)
            On Error Resume Next

            Dim prop = propSet.Item(propName)
            If Err.Number <> 0 Then
                ' A missing property yields this placeholder text rather than an empty string, so
                ' callers receive it as if it were a value.
                Return "...请尝试提取..."
            Else
                Return CStr(prop.Value)
            End If
        End Get
        Set(ByVal value As String)
            Dim propSet As PropertySet = odoc.PropertySets.Item(setName)
            On Error Resume Next
            Dim prop = propSet.Item(propName)
            If Err.Number <> 0 Then
                ' When the property does not exist yet, it is created in the set with the given
                ' value, so the setter both updates and creates.
                propSet.Add(value, propName)
            Else
                prop.Value = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' 获取质量
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Getmass() As String
        Try
            Dim dMass As Double
            Select Case odoc.DocumentType
                Case DocumentTypeEnum.kDrawingDocumentObject
                    ' For a drawing, the mass of its first referenced document is used, and a
                    ' drawing with no references reports 暂无重量.
                    If odoc.ReferencedDocuments.Count Then
                        Dim refdoc As Document = odoc.ReferencedDocuments.Item(1)
                        dMass = refdoc.ComponentDefinition.MassProperties.Mass
                        ' The rounded Double is returned as a String; for example, a mass of
                        ' 12.3456 becomes "12.35".
                        Return Math.Round(dMass, 2)

                    Else
                        Return "暂无重量"
                    End If
                Case DocumentTypeEnum.kAssemblyDocumentObject
                    Dim adoc As AssemblyDocument = odoc
                    Dim aCompDef As AssemblyComponentDefinition
                    aCompDef = adoc.ComponentDefinition
                    dMass = aCompDef.MassProperties.Mass
                    Return Math.Round(dMass, 2)
                Case DocumentTypeEnum.kPartDocumentObject
                    dMass = odoc.ComponentDefinition.MassProperties.Mass
                    Return Math.Round(dMass, 2)
                Case DocumentTypeEnum.kPresentationDocumentObject
                    Return "暂无重量"
                Case Else
                    dMass = odoc.ComponentDefinition.MassProperties.Mass
                    Return Math.Round(dMass, 2)

            End Select

        Catch ex As Exception

            ' Any exception while reading mass returns "0" rather than raising.
            Return "0"
        End Try

    End Function

#Region "文档信息"
    ''' <summary>
    ''' 获取Inventor文档类型
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDocumentType() As String
        Dim DocType As String
        DocType = Nothing
        ' Only assembly and part documents get a label, with the subtype GUID choosing the special
        ' kind. Every other document type returns Nothing, so the Select blocks in Cailiao, GuiGe
        ' and BiaoZhu fall through to an empty string.
        If odoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            If odoc.SubType = "{28EC8354-9024-440F-A8A2-0E0E55D635B0}" Then
                DocType = "焊接件"
            Else
                DocType = "装配件"
            End If
        End If
        If odoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            If odoc.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                DocType = "钣金件"
            Else
                DocType = "普通零件"
            End If
        End If
        Return DocType
    End Function

    ''' <summary>
    ''' 图号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property DaiHao() As String
        Get
            ' The source is the file name, not an iProperty: runs of spaces are collapsed, the
            ' first token is the 代号 and the second the 名称. For example, "AB-01  底板" becomes "AB-01
            ' 底板" and gives 代号 "AB-01", while a name with no space gives an empty 代号.
            Dim sName As String = System.IO.Path.GetFileNameWithoutExtension(odoc.FullFileName)
            Dim sMingCheng As String
            Dim sDaiHao As String
            If InStr(1, sName, " ") > 0 Then
                Do While InStr(sName, "  ") <> 0
                    sName = Replace(sName, "  ", " ")
                Loop
                sDaiHao = sName.Split(" ")(0)
                sMingCheng = sName.Split(" ")(1)

            Else
                sMingCheng = sName
                sDaiHao = ""
            End If
            ' Only the first token is returned here; MingCheng parses the name the same way and
            ' keeps the second token, so any further tokens are dropped by both.
            Return sDaiHao
        End Get
        Set(value As String)
            ' The setter writes the user-defined 代号 property and does not rename the file, so the
            ' getter keeps returning the file-name token.
            Me.Invproperty("代号", "Inventor User Defined Properties") = value
        End Set
    End Property

    ''' <summary>
    ''' 名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property MingCheng() As String
        Get
            Dim sName As String = System.IO.Path.GetFileNameWithoutExtension(odoc.FullFileName)
            Dim sMingCheng As String
            Dim sDaiHao As String
            If InStr(1, sName, " ") > 0 Then
                Do While InStr(sName, "  ") <> 0
                    sName = Replace(sName, "  ", " ")
                Loop
                sDaiHao = sName.Split(" ")(0)
                sMingCheng = sName.Split(" ")(1)

            Else
                sMingCheng = sName
                sDaiHao = ""
            End If
            Return sMingCheng
        End Get
        Set(value As String)
            Me.Invproperty("名称", "Inventor User Defined Properties") = value
        End Set
    End Property

    ''' <summary>
    ''' 材料
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Cailiao() As String
        Get
            Dim DocType As String = GetDocumentType()
            Dim temp As String = ""
            ' Sheet metal and ordinary parts read the material name from differently typed
            ' component definitions, while weldments and assemblies get fixed labels instead.
            Select Case DocType
                Case "钣金件"
                    Dim partDoc As PartDocument = odoc
                    Dim oCompDef As SheetMetalComponentDefinition
                    oCompDef = partDoc.ComponentDefinition
                    Dim oMat As Material
                    oMat = oCompDef.Material
                    temp = oMat.Name
                Case "普通零件"
                    Dim partDoc As PartDocument = odoc
                    Dim oCompDef As PartComponentDefinition
                    oCompDef = partDoc.ComponentDefinition
                    Dim oMat As Material
                    oMat = oCompDef.Material
                    temp = oMat.Name
                Case "焊接件"
                    temp = "焊接件"
                Case "装配件"
                    temp = "组件"
            End Select

            Return temp
        End Get
        Set(ByVal value As String)
            Try
                ' Only part documents take the assignment, and other types are left unchanged. The
                ' name must already exist in the document's Materials collection; otherwise the
                ' lookup throws and the user is shown a message instead.
                Select Case odoc.DocumentType
                    Case DocumentTypeEnum.kPartDocumentObject
                        Dim odocpart As PartDocument = odoc
                        Dim oMat As Material
                        oMat = odocpart.Materials.Item(value)
                        odocpart.ComponentDefinition.Material = oMat
                End Select
            Catch ex As Exception
                MsgBox("材料库中无名为：" + value + "的材料，请先添加该材料")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' 规格
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property GuiGe() As String
        Get
            Dim DocType As String = GetDocumentType()
            Dim temp As String = ""
            Select Case DocType
                Case "钣金件"
                    Dim partDoc As PartDocument = odoc
                    Dim oCompDef As SheetMetalComponentDefinition
                    oCompDef = partDoc.ComponentDefinition
                    Dim oParam As Parameter
                    oParam = oCompDef.Thickness
                    Dim dTemp As String
                    ' Thickness is held in Inventor's internal centimetres, so multiplying by 10
                    ' gives millimetres; a value of 0.2 becomes "t2".
                    dTemp = oParam.Value * 10
                    temp = "t" & dTemp
                Case "普通零件"
                    temp = ""
                Case "焊接件"
                    temp = ""
                Case "装配件"
                    temp = ""
            End Select
            Return temp
        End Get
    End Property

    Property BiaoZhu() As String
        Get
            Dim DocType As String = GetDocumentType()
            Dim temp As String = ""
            Select Case DocType
                Case "钣金件"
                    ' Sheet metal combines thickness and material, as in "t2/" followed by the
                    ' material name, while ordinary parts show the material only.
                    temp = GuiGe() & "/" & Cailiao()
                Case "普通零件"
                    temp = Cailiao()
                Case "焊接件"
                    temp = "焊接件"
                Case "装配件"
                    temp = "组件"
            End Select
            Return temp
        End Get
        Set(value As String)
            ' This is stored under 规格材料, a property the getter never reads back.
            Me.Invproperty("规格材料", "Inventor User Defined Properties") = value
        End Set
    End Property

    Property Mass() As String
        Get
            ' The getter recomputes mass from the model, while the setter only records a value in
            ' the 重量 property.
            Return Getmass()
        End Get
        Set(value As String)
            Me.Invproperty("重量", "Inventor User Defined Properties") = value
        End Set
    End Property

    Property BeiZhu() As String
        Get
            Return Me.Invproperty("Comments", "Inventor Summary Information")
        End Get
        Set(value As String)
            Me.Invproperty("Comments", "Inventor Summary Information") = value
        End Set
    End Property

    Property LiaoHao() As String
        Get
            ' The keys are built from what getipro returns for the user-defined 代号 and 名称
            ' properties, not from the file name parsed by DaiHao and MingCheng.
            Dim daihaoKey = FormatMate(getipro(Me.odoc, "代号", "Inventor User Defined Properties"))
            Dim selectString = getipro(Me.odoc, "代号", "Inventor User Defined Properties") + getipro(Me.odoc, "名称", "Inventor User Defined Properties")

            Dim daihaoMingchengKey = FormatMate(selectString)
            Dim result As String
            result = GetData(BomServerUrl & "/wlapi", daihaoMingchengKey)
            result = GetLiaoHao(result)
            ' If the combined 代号+名称 key finds nothing, a second request is made with the 代号 key
            ' alone, and its result is returned even when it is also empty.
            If result = "" Then
                result = GetData(BomServerUrl & "/wlapi", daihaoKey)
                result = GetLiaoHao(result)
                Return result
            Else
                Return result
            End If

        End Get
        Set(value As String)
            Me.Invproperty("物料编码", "Inventor User Defined Properties") = value
        End Set
    End Property

    Property Designer() As String
        Get
            Return Me.Invproperty("Designer", "Design Tracking Properties")
        End Get
        Set(value As String)
            Me.Invproperty("Designer", "Design Tracking Properties") = value
        End Set
    End Property
    ReadOnly Property Thumbnail() As System.Drawing.Image
        Get
            Try
                ' If returns the fallback picture when the conversion gives Nothing, and the Catch
                ' covers thumbnails that cannot be read or converted.
                Return If(PictureConverter.IPictureDispToImage(odoc.Thumbnail), My.Resources.chinesepic)
            Catch ex As Exception
                Return My.Resources.chinesepic
            End Try
        End Get
    End Property
#End Region

End Class
