' Stand-in for Excel's interop library over DocumentFormat.OpenXml: Application and ApplicationClass.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Interface Application
        ReadOnly Property Workbooks As Workbooks
        ReadOnly Property ActiveWorkbook As Workbook
        Property Visible As Boolean
        Property DisplayAlerts As Boolean
        Sub Quit()
    End Interface

    ''' <summary>An Excel instance without a window: it holds the open workbooks. CreateObject("Excel.Application") makes one.</summary>
    <ComVisible(True), ProgId("Excel.Application"), ClassInterface(ClassInterfaceType.None)>
    Public Class ApplicationClass
        Implements Application

        Private ReadOnly _workbooks As New WorkbooksClass()

        Public ReadOnly Property Workbooks As Workbooks Implements Application.Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        ''' <summary>The workbook added or opened last that is still open; Nothing when none is.</summary>
        Public ReadOnly Property ActiveWorkbook As Workbook Implements Application.ActiveWorkbook
            Get
                Return _workbooks.Active
            End Get
        End Property

        ''' <summary>Kept and returned; there is no window to show.</summary>
        Public Property Visible As Boolean Implements Application.Visible

        ''' <summary>Kept and returned; nothing here ever asks.</summary>
        Public Property DisplayAlerts As Boolean = True Implements Application.DisplayAlerts

        ''' <summary>Closes every open workbook without saving.</summary>
        Public Sub Quit() Implements Application.Quit
            _workbooks.CloseAll()
        End Sub
    End Class

End Namespace
