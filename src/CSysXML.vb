' Loads one XML file into memory when constructed, then reads or rewrites single element values in
' it. Each value is found by a node name matched at any depth plus a child path below that node,
' and each successful save writes the whole document back to XmlFile.
Imports System.Xml

''' <summary>
''' 系统XML文件类
''' </summary>
''' <remarks></remarks>
Public Class CSysXML
    Private mXmlDoc As New XmlDocument
    Public Sub New(ByVal File As String)
        XmlFile = File
        mXmlDoc.Load(XmlFile)
    End Sub
    ''' <summary>
    ''' 获取指定节点指定元素的值
    ''' </summary>
    ''' <param name="node">节点</param>
    ''' <param name="element">元素</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetElement(ByVal node As String, ByVal element As String) As String
        Try
            Dim nnode As XmlNode = mXmlDoc.SelectSingleNode("//" & node)
            ' '$' is returned for a missing node, a missing element or any error, so callers
            ' cannot tell these cases apart from a stored '$'.
            If nnode Is Nothing Then Return "$"
            Dim elem As XmlNode = nnode.SelectSingleNode(element)
            If elem Is Nothing Then Return "$"
            Return elem.InnerText
        Catch ex As Exception
            Return "$"
        End Try

    End Function

    ''' <summary>
    ''' 保存指定节点指定元素的值到XML文件中
    ''' </summary>
    ''' <param name="node">节点</param>
    ''' <param name="element">元素</param>
    ''' <param name="val">要保存的值</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveElement(ByVal node As String, ByVal element As String, ByVal val As String) As Boolean
        On Error GoTo err
        ' A missing node or element makes a later line throw, which On Error turns into False
        ' without saving the file.
        Dim nnode As XmlNode = mXmlDoc.SelectSingleNode("//" & node)
        Dim elem As XmlNode = nnode.SelectSingleNode(element)
        elem.InnerText = val
        mXmlDoc.Save(XmlFile)
        Return True
err:
        Return False
    End Function

    ' 用于存放XML文件名
    Public XmlFile As String

End Class
