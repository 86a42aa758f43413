' Holds form-wide state for this partial Windows Form: an Inventor document reference, two fonts,
' and instances of the copyas and about types.
Imports Inventor
Imports Newtonsoft.Json
Imports System.Runtime.CompilerServices
Imports System.Net.WebRequestMethods
Imports System.Runtime.InteropServices
Imports System.Drawing.Text


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DORDERIXForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inventor API document kept at class level so every member of this partial class can reach
    ''' the same one.
    ''' </summary>
    Dim TheFocusDoc As Document

    Dim copyAsForm As copyas
    Dim regularFont As System.Drawing.Font
    Dim underlineFont As System.Drawing.Font

    Dim About_Form As about

End Class
