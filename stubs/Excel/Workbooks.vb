' Stand-in for Excel's interop library over DocumentFormat.OpenXml: the Workbooks collection.
Namespace Microsoft.Office.Interop.Excel

    Public Interface Workbooks
        Function Add(Optional Template As Object = Nothing) As Workbook
        Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
    End Interface

    Public Class WorkbooksClass
        Implements Workbooks

        Private ReadOnly _open As New List(Of WorkbookClass)()

        Friend Sub New()
        End Sub

        ''' <summary>A new book with one empty sheet, Sheet1; with a Template path, an unsaved copy of that file.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook Implements Workbooks.Add
            Dim book As WorkbookClass
            If TypeOf Template Is String Then
                book = New WorkbookClass(Me, Nothing, False)
                XlsxFile.Load(CStr(Template), book)
            Else
                book = New WorkbookClass(Me, Nothing, False)
                book.AddSheet("Sheet1")
            End If
            _open.Add(book)
            Return book
        End Function

        ''' <summary>Reads an .xlsx or .xlsm file whole into memory; the file is not held open.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook Implements Workbooks.Open
            Dim fullPath = System.IO.Path.GetFullPath(Filename)
            Dim book As New WorkbookClass(Me, fullPath, [ReadOnly] IsNot Nothing AndAlso Convert.ToBoolean([ReadOnly]))
            XlsxFile.Load(fullPath, book)
            _open.Add(book)
            Return book
        End Function

        Friend ReadOnly Property Active As WorkbookClass
            Get
                Return If(_open.Count = 0, Nothing, _open(_open.Count - 1))
            End Get
        End Property

        Friend Sub Remove(book As WorkbookClass)
            _open.Remove(book)
        End Sub

        Friend Sub CloseAll()
            For Each book In _open.ToArray()
                book.Close(False)
            Next
        End Sub
    End Class

End Namespace
