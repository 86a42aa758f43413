' Part of the stand-in CAD program (not a CAD system): what a user can select in a document, and the pick filters.
Imports Inventor
Namespace StandIn
  Public Module Selection
    ''' <summary>Assembly: occurrences, and those inside subassemblies as proxies; drawing: the active sheet's balloons, dimensions, parts lists, notes; part: work planes and points.</summary>
    Public Function Selectables(doc As Document) As IList(Of Object)
      Dim l As New List(Of Object)
      Select Case True
        Case TypeOf doc Is StandInAssemblyDocument
          Dim walk As Action(Of StandInAssemblyDocument, List(Of StandInOccurrence)) =
            Sub(a, path)
              For Each o In a.Occs.Items
                Dim p = path.Concat({o}).ToList()
                l.Add(If(p.Count = 1, CObj(o), New StandInOccurrenceProxy(p)))
                If TypeOf o.Doc Is StandInAssemblyDocument AndAlso Not o.IsSuppressed Then walk(o.Doc, p)
              Next
            End Sub
          walk(doc, New List(Of StandInOccurrence))
        Case TypeOf doc Is StandInDrawingDocument
          Dim s = CType(doc, StandInDrawingDocument).ActiveSheetObj
          If s IsNot Nothing Then
            l.AddRange(s.Balloons)
            l.AddRange(s.Dimensions)
            l.AddRange(s.PLists.Items)
            l.AddRange(s.Notes.Items)
          End If
        Case TypeOf doc Is StandInDocument
          Dim d = CType(doc, StandInDocument)
          l.AddRange(d.Planes.Items)
          l.AddRange(d.Points.Items)
      End Select
      Return l
    End Function
    ''' <summary>Occurrence filter: any occurrence; leaf: occurrences of parts; balloon, dimension: those objects.</summary>
    Public Function Matches(obj As Object, filter As SelectionFilterEnum) As Boolean
      Select Case filter
        Case SelectionFilterEnum.kAssemblyOccurrenceFilter
          Return TypeOf obj Is ComponentOccurrence
        Case SelectionFilterEnum.kAssemblyLeafOccurrenceFilter
          Dim o = TryCast(obj, StandInOccurrence)
          If o Is Nothing AndAlso TypeOf obj Is StandInOccurrenceProxy Then o = CType(obj, StandInOccurrenceProxy).Native
          Return o IsNot Nothing AndAlso TypeOf o.Doc Is StandInPartDocument
        Case SelectionFilterEnum.kDrawingBalloonFilter
          Return TypeOf obj Is Balloon
        Case SelectionFilterEnum.kDrawingDimensionFilter
          Return TypeOf obj Is DrawingDimension
      End Select
      Return False
    End Function
  End Module
End Namespace
