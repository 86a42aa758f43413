Namespace Global.Inventor
  ' Drawings: sheets, parts lists and their rows, balloons, dimensions, views, title blocks,
  ' notes and drawing styles.

  Public Interface Sheets
    Inherits IEnumerable
    ''' <summary>
    ''' Sheets can be walked either with For Each or by Count and Item, and Item takes its index as
    ''' Object.
    ''' </summary>
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Object) As Sheet
  End Interface

  Public Interface Sheet
    ReadOnly Property Width As Double
    ReadOnly Property Height As Double
    ReadOnly Property PartsLists As PartsLists
    ReadOnly Property DrawingViews As DrawingViews
    ReadOnly Property DrawingNotes As DrawingNotes
    ''' <summary>
    ''' Nothing when the sheet has no title block.
    ''' </summary>
    ReadOnly Property TitleBlock As TitleBlock
    Sub Activate()
    ''' <summary>
    ''' CopyTo hands back the new sheet made in TargetDocument. AddTitleBlock takes its definition
    ''' as Object, so the compiler accepts any value there and a wrong kind only fails when the call
    ''' runs.
    ''' </summary>
    Function CopyTo(TargetDocument As DrawingDocument) As Sheet
    Function AddTitleBlock(TitleBlockDefinition As Object, Optional TitleBlockLocation As Object = Nothing, Optional PromptStrings As Object = Nothing) As TitleBlock
  End Interface

  Public Interface PartsLists
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Integer) As PartsList
    ''' <summary>
    ''' Level defaults to kFirstLevelComponents, which has the same value as kStructured, so leaving
    ''' Level out and passing kStructured make the same call. NumberOfSections defaults to 1 and
    ''' WrapLeft to True.
    ''' </summary>
    Function Add(ViewOrModel As Object, PlacementPoint As Point2d, Optional Level As PartsListLevelEnum = PartsListLevelEnum.kFirstLevelComponents, Optional NumberingScheme As Object = Nothing, Optional NumberOfSections As Integer = 1, Optional WrapLeft As Boolean = True) As PartsList
  End Interface

  Public Interface PartsList
    ReadOnly Property PartsListColumns As PartsListColumns
    ReadOnly Property PartsListRows As PartsListRows
    Property Position As Point2d
    Sub SaveItemOverridesToBOM()
    Sub Sort(PrimaryColumnTitle As String, Optional PrimaryColumnAscending As Boolean = True, Optional SecondaryColumnTitle As String = "", Optional SecondaryColumnAscending As Boolean = True, Optional TertiaryColumnTitle As String = "", Optional TertiaryColumnAscending As Boolean = True)
    Sub Delete()
  End Interface

  Public Interface PartsListColumns
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Object) As PartsListColumn
  End Interface

  Public Interface PartsListColumn
    Property Title As String
    Property Width As Double
  End Interface

  Public Interface PartsListRows
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Integer) As PartsListRow
  End Interface

  ''' <summary>
  ''' ReferencedRows leads from a parts list row through DrawingBOMRow.BOMRow to the assembly's
  ''' BOMRow, which carries ItemNumber and ItemQuantity. Expandable can only be read, while Expanded
  ''' and Visible can be set.
  ''' </summary>
  Public Interface PartsListRow
    ''' <summary>
    ''' Index is a column number, a column title or a PartsListColumn.
    ''' </summary>
    Default ReadOnly Property Item(Index As Object) As PartsListCell
    ReadOnly Property Expandable As Boolean
    Property Expanded As Boolean
    Property Visible As Boolean
    ReadOnly Property ReferencedRows As DrawingBOMRowsEnumerator
  End Interface

  Public Interface PartsListCell
    Property Value As String
  End Interface

  ''' <summary>
  ''' This interface has neither Count nor IEnumerable, so its rows are reached only through Item
  ''' with an Integer index, and a For Each over it does not compile.
  ''' </summary>
  Public Interface DrawingBOMRowsEnumerator
    Default ReadOnly Property Item(Index As Integer) As DrawingBOMRow
  End Interface

  Public Interface DrawingBOMRow
    ReadOnly Property Custom As Boolean
    ReadOnly Property Virtual As Boolean
    ReadOnly Property BOMRow As BOMRow
  End Interface

  Public Interface Balloon
    ReadOnly Property BalloonValueSets As BalloonValueSets
  End Interface

  Public Interface BalloonValueSets
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(Index As Integer) As BalloonValueSet
  End Interface

  ''' <summary>
  ''' Value and OverrideValue are separate settable strings. ReferencedRow returns the same
  ''' DrawingBOMRow type that PartsListRow.ReferencedRows gives, so balloons and parts list rows
  ''' share one path to the BOM.
  ''' </summary>
  Public Interface BalloonValueSet
    Property Value As String
    Property OverrideValue As String
    ReadOnly Property ReferencedRow As DrawingBOMRow
  End Interface

  ''' <summary>
  ''' Text is read-only, so a dimension's shown text is changed by setting FormattedText on the
  ''' DimensionText object it returns, not by replacing that object.
  ''' </summary>
  Public Interface DrawingDimension
    ReadOnly Property Text As DimensionText
  End Interface

  Public Interface DimensionText
    Property FormattedText As String
  End Interface

  Public Interface DrawingViews
    Function AddBaseView(Model As Document, Position As Point2d, Scale As Double, ViewOrientation As ViewOrientationTypeEnum, ViewStyle As DrawingViewStyleEnum, Optional ModelViewName As String = "", Optional ArbitraryCamera As Object = Nothing, Optional AdditionalOptions As Object = Nothing) As DrawingView
  End Interface

  ''' <summary>
  ''' Returned by DrawingViews.AddBaseView; the add-in reads none of its members.
  ''' </summary>
  Public Interface DrawingView
  End Interface

  ''' <summary>
  ''' Definition leads to a TitleBlockDefinition, whose CopyTo takes a target DrawingDocument and
  ''' returns the copy there, with ReplaceExisting defaulting to False.
  ''' </summary>
  Public Interface TitleBlock
    ReadOnly Property Definition As TitleBlockDefinition
    ReadOnly Property RangeBox As Box2d
    Sub Delete()
  End Interface

  Public Interface TitleBlockDefinition
    Function CopyTo(TargetDocument As DrawingDocument, Optional ReplaceExisting As Boolean = False) As TitleBlockDefinition
  End Interface

  Public Interface DrawingNotes
    ReadOnly Property GeneralNotes As GeneralNotes
  End Interface

  ''' <summary>
  ''' General notes have no Count or Item, so For Each is the only way to walk them. AddFitted
  ''' places a new note from a formatted string.
  ''' </summary>
  Public Interface GeneralNotes
    Inherits IEnumerable
    Function AddFitted(PlacementPoint As Point2d, FormattedText As String, Optional TextStyle As Object = Nothing) As GeneralNote
  End Interface

  ''' <summary>
  ''' Text is read-only, so a note's content is changed through FormattedText, which is the same
  ''' kind of string AddFitted takes.
  ''' </summary>
  Public Interface GeneralNote
    ReadOnly Property Text As String
    Property FormattedText As String
  End Interface

  ''' <summary>
  ''' ActiveStandardStyle can be set, and StandardStyles looks a style up by an Object index.
  ''' UpdateFromGlobal is called on each style object itself, and its Name can only be read.
  ''' </summary>
  Public Interface DrawingStylesManager
    Property ActiveStandardStyle As DrawingStandardStyle
    ReadOnly Property StandardStyles As DrawingStandardStylesEnumerator
  End Interface

  Public Interface DrawingStandardStylesEnumerator
    Default ReadOnly Property Item(Index As Object) As DrawingStandardStyle
  End Interface

  Public Interface DrawingStandardStyle
    ReadOnly Property Name As String
    Sub UpdateFromGlobal()
  End Interface
End Namespace
