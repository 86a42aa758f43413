Imports System.IO

''' <summary>
''' 把表格导出到与模型同名的Excel工作簿
''' </summary>
Public Class ClsOutToExcel
    Implements IDisposable

    ''' <summary>
    ''' Kept so Dispose can quit Excel. Daochu closes the workbook but leaves Excel running.
    ''' </summary>
    Private xlApp As Object

    Public Sub Daochu(grid As DataGridView, odoc As Inventor.Document)
        xlApp = CreateObject("Excel.Application")
        Dim xlBook As Object = xlApp.Workbooks.Add()
        Dim xlSheet As Object = xlBook.Worksheets(1)
        For c As Integer = 0 To grid.Columns.Count - 1
            xlSheet.Cells(1, c + 1).Value = grid.Columns(c).HeaderText
            For r As Integer = 0 To grid.Rows.Count - 1
                ' grid(c, r) takes the column first. Rows sit one below the header, so grid(0, 0)
                ' goes to cell A2.
                xlSheet.Cells(r + 2, c + 1).Value = CStr(grid(c, r).Value)
            Next
        Next
        ' Same folder and base name as the model, so part.ipt becomes part.xlsx.
        Dim fileName As String = Path.ChangeExtension(odoc.FullFileName, "xlsx")
        xlBook.SaveAs(fileName)
        xlBook.Close()
        MsgBox("已导出到：" & fileName)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A second call does nothing, because the field is cleared.
        If xlApp IsNot Nothing Then xlApp.Quit()
        xlApp = Nothing
    End Sub
End Class
