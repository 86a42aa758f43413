' Stand-in for Excel's interop library over DocumentFormat.OpenXml: Workbook and its Sheets.
Namespace Microsoft.Office.Interop.Excel

    Public Interface Workbook
        ReadOnly Property Worksheets As Sheets
        ReadOnly Property ActiveSheet As Object
        Sub SaveAs(Optional Filename As Object = Nothing)
        Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing)
    End Interface

    Public Interface Sheets
        Inherits IEnumerable
        Default ReadOnly Property Item(Index As Object) As Object
    End Interface

    Public Class WorkbookClass
        Implements Workbook

        Private ReadOnly _owner As WorkbooksClass
        Private ReadOnly _sheets As New SheetsClass()
        Private ReadOnly _readOnly As Boolean
        Private _path As String
        Friend ActiveIndex As Integer

        Friend Sub New(owner As WorkbooksClass, path As String, isReadOnly As Boolean)
            _owner = owner
            _path = path
            _readOnly = isReadOnly
        End Sub

        Friend Function AddSheet(name As String) As WorksheetClass
            Dim sheet As New WorksheetClass(name)
            _sheets.List.Add(sheet)
            Return sheet
        End Function

        Friend ReadOnly Property SheetCount As Integer
            Get
                Return _sheets.List.Count
            End Get
        End Property

        ''' <summary>The worksheets in tab order (chart sheets are not worksheets).</summary>
        Public ReadOnly Property Worksheets As Sheets Implements Workbook.Worksheets
            Get
                Return _sheets
            End Get
        End Property

        ''' <summary>The sheet that was active when the file was saved; the first one in a new book.</summary>
        Public ReadOnly Property ActiveSheet As Object Implements Workbook.ActiveSheet
            Get
                If _sheets.List.Count = 0 Then Return Nothing
                Return _sheets.List(Math.Max(0, Math.Min(ActiveIndex, _sheets.List.Count - 1)))
            End Get
        End Property

        ''' <summary>Writes an .xlsx file, whatever the name's extension; a name without one gets ".xlsx". Replaces an existing file.</summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing) Implements Workbook.SaveAs
            Dim target = If(Filename Is Nothing, _path, CStr(Filename))
            If String.IsNullOrEmpty(target) Then Throw New ArgumentException("SaveAs needs a file name.", NameOf(Filename))
            target = System.IO.Path.GetFullPath(target)
            If System.IO.Path.GetExtension(target) = "" Then target &= ".xlsx"
            XlsxFile.Save(target, _sheets.List, ActiveIndex)
            _path = target
        End Sub

        ''' <summary>SaveChanges True saves (to Filename if given, else to the file it came from); otherwise changes are dropped.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing) Implements Workbook.Close
            ' With SaveChanges omitted, Excel asks the user whether to save a changed workbook;
            ' this stub drops the changes without asking.
            If SaveChanges IsNot Nothing AndAlso Convert.ToBoolean(SaveChanges) Then
                If Filename IsNot Nothing Then
                    SaveAs(Filename)
                ElseIf _path Is Nothing Then
                    ' Excel prompts the user for a file name here; this stub throws instead.
                    Throw New InvalidOperationException("The workbook has never been saved: give Close a Filename.")
                ElseIf _readOnly Then
                    Throw New InvalidOperationException("The workbook was opened read-only: give Close a Filename.")
                Else
                    SaveAs(_path)
                End If
            End If
            _owner.Remove(Me)
        End Sub
    End Class

    Public Class SheetsClass
        Implements Sheets

        Friend ReadOnly List As New List(Of WorksheetClass)()

        Friend Sub New()
        End Sub

        ''' <summary>By 1-based position or by name, ignoring case.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object Implements Sheets.Item
            Get
                If TypeOf Index Is String Then
                    Dim found = List.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    ' Excel reports an unknown sheet name as a COMException; this stub throws
                    ' ArgumentException.
                    If found Is Nothing Then Throw New ArgumentException("No sheet named " & CStr(Index) & ".")
                    Return found
                End If
                Dim position = Convert.ToInt32(Index)
                If position < 1 OrElse position > List.Count Then Throw New ArgumentOutOfRangeException(NameOf(Index))
                Return List(position - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

End Namespace
