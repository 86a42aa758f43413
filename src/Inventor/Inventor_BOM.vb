Namespace Global.Inventor
  ' The assembly bill of materials: its views and rows.

  Public Interface BOM
    ''' <summary>
    ''' The three view switches are settable Booleans, while BOMViews offers only an Item lookup by
    ''' an Object index, with no Count and no For Each, so a caller must already know the index of
    ''' the view it wants.
    ''' </summary>
    Property StructuredViewEnabled As Boolean
    Property StructuredViewFirstLevelOnly As Boolean
    Property PartsOnlyViewEnabled As Boolean
    ReadOnly Property BOMViews As BOMViews
    Sub ImportBOMCustomization(FullFileName As String)
    Sub ExportBOMCustomization(FullFileName As String)
  End Interface

  Public Interface BOMViews
    Default ReadOnly Property Item(Index As Object) As BOMView
  End Interface

  Public Interface BOMView
    ReadOnly Property BOMRows As BOMRowsEnumerator
  End Interface

  Public Interface BOMRowsEnumerator
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Integer) As BOMRow
  End Interface

  ''' <summary>
  ''' Rows nest because ChildRows returns the same BOMRowsEnumerator type, so a recursive walk must
  ''' test ChildRows against Nothing before using For Each on it, which would otherwise throw a
  ''' NullReferenceException.
  ''' </summary>
  Public Interface BOMRow
    Property ItemNumber As String
    ReadOnly Property ItemQuantity As Integer
    ReadOnly Property ComponentDefinitions As ComponentDefinitionsEnumerator
    ''' <summary>
    ''' Nothing when the row has no child rows.
    ''' </summary>
    ReadOnly Property ChildRows As BOMRowsEnumerator
  End Interface
End Namespace
