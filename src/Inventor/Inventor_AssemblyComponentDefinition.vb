' Declares the COM interop view of an assembly definition, exposing its occurrences, mass
' properties, bill of materials and representations through DispId-keyed IDispatch calls.
Imports SELNOTRA
Imports System.Runtime.InteropServices

Namespace Global.Inventor
  <ComImport()> _
  <Guid("AA044AA1-D685-11D3-B7A0-0060B0F159EF")> _
  <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
  Public Interface AssemblyComponentDefinition

    <DispId(&H4001134)> _
    ReadOnly Property Occurrences As ComponentOccurrences

    <DispId(&H6000204)> _
    ReadOnly Property MassProperties As MassProperties

    <DispId(&H6000211)> _
    ReadOnly Property BOM As BOM

    <DispId(&H6000215)> _
    ReadOnly Property RepresentationsManager As RepresentationsManager

    ''' <summary>
    ''' The argument is marked optional for COM and sent as a VARIANT.
    ''' </summary>
    <DispId(&H600022B)> _
    Sub ClearAppearanceOverrides(<[In], [Optional], MarshalAs(UnmanagedType.Struct)> ByVal AppearanceOverrideObjects As Object)

  End Interface
End Namespace
