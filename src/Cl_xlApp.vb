' Attaches to a running Excel through COM or, failing that, starts a hidden one, keeping the
' application and its active workbook; _started is True only when this class launched Excel.
Imports System.Runtime.InteropServices
Imports xl = Microsoft.Office.Interop.Excel
Public Class Cl_xlApp
    Public ExcelInstance As xl.Application
    Public ActiveBook As xl.Workbook
    Public _started As Boolean
    Sub New()
        Try

            ' GetActiveObject throws when no Excel is running, which sends control to the fallback
            ' below.
            ExcelInstance = CType(Marshal.GetActiveObject("Excel.Application"), xl.Application)
            ActiveBook = ExcelInstance.ActiveWorkbook
        Catch ex As Exception
            Try
                Dim activeXlapptype As Type

                activeXlapptype = Type.GetTypeFromProgID("Excel.Application")
                ExcelInstance = CType(Activator.CreateInstance(activeXlapptype), xl.Application)
                ExcelInstance.Visible = False
                ' A newly created instance may have no open workbook, leaving ActiveBook Nothing.
                ActiveBook = ExcelInstance.ActiveWorkbook
                _started = True
            Catch ex1 As Exception
                MsgBox(ex1.ToString)
                MsgBox("无法打开 Excel")
                ' If both attempts fail, ExcelInstance stays Nothing and _started stays False.
                Exit Sub
            End Try
        End Try
    End Sub
End Class
