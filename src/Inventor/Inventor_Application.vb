' Declares managed COM interop views of a host application's automation objects, so .NET code can
' call them through IDispatch using the DispIds given on each member. Application is the root
' object: it hands out documents, events, add-ins, transactions, geometry and object factories,
' and UI managers. An add-in implements ApplicationAddInServer and receives an
' ApplicationAddInSite in Activate, whose Application property leads back to the root.
' ApplicationAddIns lists loaded add-ins, by position or by client id. The delegate gives the
' handler shape for the document-activation event.
Imports SELNOTRA
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Global.Inventor
  ''' <summary>
  ''' IDispatch-only binding means calls are routed by DispId, so each DispId must match the host's
  ''' own. DefaultMember makes Type the default member.
  ''' </summary>
  <ComImport()> _
  <DefaultMember("Type")> _
  <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
  <Guid("70109AA0-63C1-11D2-B78B-0060B0EC020B")> _
  Public Interface Application

    <DispId(0)> _
    ReadOnly Property Type As ObjectTypeEnum

    <DispId(&H3000103)> _
    ReadOnly Property Documents As Documents

    <DispId(&H3000134)> _
    ReadOnly Property SoftwareVersion As SoftwareVersion

    <DispId(&H3000112)> _
    ReadOnly Property ApplicationEvents As ApplicationEvents

    <DispId(&H3000125)> _
    ReadOnly Property ApplicationAddIns As ApplicationAddIns

    <DispId(&H3000128)> _
    ReadOnly Property TransactionManager As TransactionManager

    <DispId(&H3000131)> _
    ReadOnly Property LanguageName As String

    <DispId(&H3000137)> _
    ReadOnly Property TransientGeometry As TransientGeometry

    <DispId(&H3000139)> _
    ReadOnly Property TransientObjects As TransientObjects

    <DispId(&H300013D)> _
    Property UserName As String

    <DispId(&H3000177)> _
    ReadOnly Property InstallPath As String

    <DispId(&H3000101)> _
    ReadOnly Property ActiveDocument As _Document

    <DispId(&H3000106)> _
    ReadOnly Property ActiveView As View

    <DispId(&H300012A)> _
    ReadOnly Property MainFrameHWND As Integer

    <DispId(&H300012D)> _
    ReadOnly Property CommandManager As CommandManager

    <DispId(&H3000132)> _
    Property SilentOperation As Boolean

    ''' <summary>
    ''' The dialog comes back through the out parameter, not a return value, so callers pass an
    ''' unassigned variable.
    ''' </summary>
    <DispId(&H300014D)> _
    Sub CreateFileDialog(<Out(), MarshalAs(UnmanagedType.Interface)> ByRef Dialog As FileDialog)

    <DispId(&H3000156)> _
    ReadOnly Property UserInterfaceManager As UserInterfaceManager

    ''' <summary>
    ''' When AllowCancel and HWND are omitted, False and 0 are sent. Title is marshaled as a BSTR.
    ''' </summary>
    <DispId(&H3000182)> _
    Function CreateProgressBar(<[In]> ByVal DisplayInStatusBar As Boolean, <[In]> ByVal NumberOfSteps As Integer, <[In], MarshalAs(UnmanagedType.BStr)> ByVal Title As String, <[In]> Optional ByVal AllowCancel As Boolean = False, <[In]> Optional ByVal HWND As Integer = 0) As ProgressBar

    <DispId(&H3000209)> _
    ReadOnly Property ThemeManager As ThemeManager

    ReadOnly Property FileOptions As FileOptions
  End Interface

  <ComImport()> _
  <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
  <Guid("A0481EEA-2031-11D3-B78D-0060B0F159EF")> _
  Public Interface ApplicationAddIns
    Inherits IEnumerable
    ''' <summary>
    ''' DispId 0 marks Item as the default member, so the collection can be indexed directly.
    ''' Inheriting IEnumerable lets For Each walk it.
    ''' </summary>
    <DispId(0)> _
    Default ReadOnly Property Item(<[In]> ByVal Index As Integer) As ApplicationAddIn

    ''' <summary>
    ''' Finds one add-in by its client id string, sent as a BSTR.
    ''' </summary>
    <DispId(&H3001002)> _
    ReadOnly Property ItemById(<[In], MarshalAs(UnmanagedType.BStr)> ByVal ClientId As String) As ApplicationAddIn

  End Interface

  <ComImport()> _
  <DefaultMember("Type")> _
  <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
  <Guid("E3571299-DB40-11D2-B783-0060B0F159EF")> _
  Public Interface ApplicationAddInSite
    <DispId(0)> _
    ReadOnly Property Type As ObjectTypeEnum

    <DispId(&H7F000002)> _
    ReadOnly Property Parent As ApplicationAddIn

    <DispId(&H3001401)> _
    ReadOnly Property Application As Application

  End Interface

  <ComImport()> _
  <Guid("E3571293-DB40-11D2-B783-0060B0F159EF")> _
  <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
  Public Interface ApplicationAddInServer

    ''' <summary>
    ''' The host supplies the site object, which leads to the root Application, plus a flag telling
    ''' whether this is the first activation.
    ''' </summary>
    <DispId(&H3001201)> _
    Sub Activate(<[In], MarshalAs(UnmanagedType.Interface)> ByVal AddInSiteObject As ApplicationAddInSite, <[In]> ByVal FirstTime As Boolean)

    <DispId(&H3001202)> _
    Sub Deactivate()

    <DispId(&H3001203)> _
    Sub ExecuteCommand(ByVal CommandID As Integer)

    ''' <summary>
    ''' Returned as IDispatch, so callers reach the add-in's automation object late-bound.
    ''' </summary>
    <DispId(&H3001204)> _
    ReadOnly Property Automation As <MarshalAs(UnmanagedType.IDispatch)> Object
  End Interface

  <ComImport()> _
  <Guid("A0481EEB-2031-11D3-B78D-0060B0F159EF")> _
  <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
  Public Interface ApplicationAddIn

    <DispId(&H3001113)> _
    ReadOnly Property Location As String

  End Interface

  ''' <summary>
  ''' HandlingCode is an out parameter, so each handler must assign it before returning.
  ''' </summary>
  Public Delegate Sub ApplicationEventsSink_OnActivateDocumentEventHandler(<[In], MarshalAs(UnmanagedType.Interface)> ByVal DocumentObject As _Document, <[In]> ByVal BeforeOrAfter As EventTimingEnum, <[In], MarshalAs(UnmanagedType.Interface)> ByVal Context As NameValueMap, <Out> ByRef HandlingCode As HandlingCodeEnum)
End Namespace
