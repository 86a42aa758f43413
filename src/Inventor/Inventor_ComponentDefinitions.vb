Namespace Global.Inventor
  ' Component definitions (part, sheet metal; the assembly one is in its own file), occurrences,
  ' parameters, materials, work features, mass properties and appearance assets.

  Public Interface ComponentDefinition
    ''' <summary>
    ''' The containing Document object (typed Object in the reference).
    ''' </summary>
    ReadOnly Property Document As Object
  End Interface

  Public Interface ComponentDefinitionsEnumerator
    Inherits IEnumerable
    Default ReadOnly Property Item(Index As Integer) As ComponentDefinition
  End Interface

  Public Interface PartComponentDefinition
    Inherits ComponentDefinition
    ReadOnly Property Parameters As Parameters
    Property Material As Material
  End Interface

  Public Interface SheetMetalComponentDefinition
    Inherits PartComponentDefinition
    ReadOnly Property Thickness As Parameter
    Property UseSheetMetalStyleThickness As Boolean
    ReadOnly Property FlatPattern As FlatPattern
    ReadOnly Property DataIO As DataIO
    Sub Unfold()
  End Interface

  Public Interface FlatPattern
    Sub ExitEdit()
  End Interface

  Public Interface DataIO
    Sub WriteDataToFile(Format As String, FileName As String)
  End Interface

  Public Interface ComponentOccurrences
    Inherits IEnumerable
  End Interface

  Public Interface ComponentOccurrence
    ReadOnly Property Definition As ComponentDefinition
    ReadOnly Property Suppressed As Boolean
    Property Appearance As Asset
    Sub Replace(FileName As String, ReplaceAll As Boolean)
    Sub Replace2(FileName As String, ReplaceAll As Boolean, Optional SaveEdits As Object = Nothing, Optional KeepAdaptivity As Object = Nothing)
  End Interface

  ''' <summary>
  ''' A component picked inside a subassembly; a kind of ComponentOccurrence.
  ''' </summary>
  Public Interface ComponentOccurrenceProxy
    Inherits ComponentOccurrence
  End Interface

  Public Interface MassProperties
    ReadOnly Property Mass As Double
    ReadOnly Property CenterOfMass As Point
  End Interface

  Public Interface Parameters
    Default ReadOnly Property Item(Index As Object) As Parameter
  End Interface

  Public Interface Parameter
    Property Value As Object
    Property Expression As String
  End Interface

  Public Interface Materials
    Inherits IEnumerable
    Default ReadOnly Property Item(Index As Object) As Material
  End Interface

  Public Interface Material
    Property Name As String
  End Interface

  Public Interface WorkPlane
    Property Visible As Boolean
  End Interface

  Public Interface WorkPoint
    ''' <summary>
    ''' The definition object (a FixedWorkPointDef for a fixed point); Variant in the reference.
    ''' </summary>
    ReadOnly Property Definition As Object
    Property Name As String
  End Interface

  Public Interface FixedWorkPointDef
    Property Point As Point
  End Interface

  ''' <summary>
  ''' Returned by AssemblyComponentDefinition.RepresentationsManager; no member is called.
  ''' </summary>
  Public Interface RepresentationsManager
  End Interface

  Public Interface Assets
    Function Add(AssetType As AssetTypeEnum, LocalType As String, Optional Name As Object = Nothing, Optional DisplayName As Object = Nothing) As Asset
  End Interface

  Public Interface Asset
    Default ReadOnly Property Item(Index As Object) As AssetValue
  End Interface

  Public Interface AssetValue
  End Interface

  ''' <summary>
  ''' Value holds the program's Color object (made by TransientObjects.CreateColor). No type
  ''' named Color is declared in this namespace: files that import Inventor use
  ''' System.Drawing.Color by its short name, and the add-in never names the program's Color.
  ''' </summary>
  Public Interface ColorAssetValue
    Inherits AssetValue
    Property Value As Object
  End Interface
End Namespace
