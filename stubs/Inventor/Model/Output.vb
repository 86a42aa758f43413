' Part of the stand-in CAD program (not a CAD system): translators (PDF, DWG, DXF) writing text renderings, and the print spool.
Imports Inventor
Namespace StandIn
  Public Module Translators
    Private ReadOnly known As New Dictionary(Of String, StandInTranslator)(StringComparer.OrdinalIgnoreCase) From {
      {"{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}", New StandInTranslator With {.Name = "PDF"}},
      {"{C24E3AC2-122E-11D5-8E91-0010B541CD80}", New StandInTranslator With {.Name = "DWG"}},
      {"{C24E3AC4-122E-11D5-8E91-0010B541CD80}", New StandInTranslator With {.Name = "DXF"}}}
    ''' <summary>The translator add-in of that id, Nothing for other ids.</summary>
    Public Function ItemById(id As String) As ApplicationAddIn
      Dim t As StandInTranslator = Nothing
      Return If(known.TryGetValue(id, t), t, Nothing)
    End Function
    ''' <summary>A plain text rendering of a document: its file, sheets and parts lists (rows), or its model data.</summary>
    Public Function Render(doc As Document) As String
      Dim sb As New Text.StringBuilder()
      sb.AppendLine("source: " & doc.FullFileName)
      Dim d = TryCast(doc, StandInDrawingDocument)
      If d IsNot Nothing Then
        sb.AppendLine("model: " & d.ModelPath)
        For Each s In d.SheetList.Items
          sb.AppendLine("sheet: " & s.Name & " " & s.W & " x " & s.H & If(s.TB Is Nothing, "", " titleblock " & s.TB.Def.Name))
          For Each pl In s.PLists.Items
            sb.AppendLine("  partslist: " & String.Join(" | ", pl.Cols.Items.Select(Function(c) c.Title)))
            For Each r In pl.Rows.Where(Function(q) q.Visible)
              sb.AppendLine("    " & r.ToString())
            Next
          Next
          For Each b In s.Balloons
            sb.AppendLine("  " & b.ToString())
          Next
          For Each m In s.Dimensions
            sb.AppendLine("  " & m.ToString())
          Next
          For Each n In s.Notes.Items
            sb.AppendLine("  " & n.ToString())
          Next
        Next
      End If
      Return sb.ToString()
    End Function
  End Module

  Public Class StandInTranslator
    Implements TranslatorAddIn
    Public Name As String
    Public ReadOnly Property Location As String Implements ApplicationAddIn.Location
      Get
        Return "stand-in " & Name & " translator"
      End Get
    End Property
    Public ReadOnly Property HasSaveCopyAsOptions(SourceObject As Object, Context As TranslationContext, DefaultOptions As NameValueMap) As Boolean Implements TranslatorAddIn.HasSaveCopyAsOptions
      Get
        Return True
      End Get
    End Property
    ''' <summary>
    ''' Writes a plain text rendering to the target file whatever the format, where Inventor's PDF,
    ''' DWG and DXF translators write a file of that format; Options is only printed into the text.
    ''' </summary>
    Public Sub SaveCopyAs(SourceObject As Object, Context As TranslationContext, Options As NameValueMap, TargetData As DataMedium) Implements TranslatorAddIn.SaveCopyAs
      Dim file = StandInDocuments.Norm(TargetData.FileName)
      IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
      IO.File.WriteAllText(file, "stand-in " & Name & " translator (text rendering)" & vbLf & Render(SourceObject) & "options: " & If(Options Is Nothing, "", Options.ToString()) & vbLf)
    End Sub
  End Class

  Public Module PrintSpool
    ''' <summary>Where SubmitPrint appends its records (spool.txt).</summary>
    Public Property Folder As String = If(Environment.GetEnvironmentVariable("SELNOTRA_PRINT_SPOOL"), "/tmp/selnotra-print")
  End Module

  ''' <summary>SubmitPrint appends one line to PrintSpool.Folder/spool.txt.</summary>
  Public Class StandInPrintManager
    Implements DrawingPrintManager
    Private ReadOnly doc As StandInDocument
    Public Sub New(doc As StandInDocument)
      Me.doc = doc
    End Sub
    Public Property Printer As String = "默认打印机" Implements PrintManager.Printer
    Public Property PaperSize As PaperSizeEnum = PaperSizeEnum.kPaperSizeA4 Implements PrintManager.PaperSize
    Public Property Orientation As PrintOrientationEnum = PrintOrientationEnum.kDefaultOrientation Implements PrintManager.Orientation
    Public Property PrintRange As PrintRangeEnum = PrintRangeEnum.kPrintCurrentSheet Implements DrawingPrintManager.PrintRange
    Public Property ScaleMode As PrintScaleModeEnum = PrintScaleModeEnum.kPrintBestFitScale Implements DrawingPrintManager.ScaleMode
    ''' <summary>
    ''' Appends one tab-separated line to spool.txt instead of sending the drawing to a printer as
    ''' Inventor does.
    ''' </summary>
    Public Sub SubmitPrint() Implements PrintManager.SubmitPrint
      IO.Directory.CreateDirectory(PrintSpool.Folder)
      IO.File.AppendAllText(IO.Path.Combine(PrintSpool.Folder, "spool.txt"),
        String.Join(vbTab, {Printer, PaperSize.ToString(), ScaleMode.ToString(), Orientation.ToString(), PrintRange.ToString(), doc.FullFileName}) & vbLf)
    End Sub
  End Class
End Namespace
