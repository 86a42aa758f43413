Namespace Global.Inventor
  ' Enumerations of the CAD program as the add-in uses them. Names and values are those of the
  ' program's API reference. Small enumerations are complete; for the large ones (object types,
  ' selection filters, paper sizes, units, view orientations) only the members the add-in names
  ' are declared.

  Public Enum ObjectTypeEnum
    ''' <summary>
    ''' Only three object types are declared, so any other type value has no name here and falls to
    ''' Case Else in a Select Case over this enum.
    ''' </summary>
    kComponentOccurrenceObject = 67113776
    kComponentOccurrenceProxyObject = 67113888
    kBalloonObject = 117463040
  End Enum

  ''' <summary>
  ''' The ten values run one after another from 12289 to 12298 with no gaps.
  ''' </summary>
  Public Enum DocumentTypeEnum
    kUnknownDocumentObject = 12289
    kPartDocumentObject = 12290
    kAssemblyDocumentObject = 12291
    kDrawingDocumentObject = 12292
    kPresentationDocumentObject = 12293
    kDesignElementDocumentObject = 12294
    kForeignModelDocumentObject = 12295
    kSATFileDocumentObject = 12296
    kNoDocument = 12297
    kNestingDocument = 12298
  End Enum

  Public Enum EventTimingEnum
    kBefore = 4097
    kAfter = 4098
    kAbort = 4099
  End Enum

  Public Enum HandlingCodeEnum
    kEventHandled = 513
    kEventNotHandled = 514
    kEventCanceled = 515
  End Enum

  ''' <summary>
  ''' Every member except kEditMaskCmdType is a single bit. kEditMaskCmdType is 57, that is 1 + 8 +
  ''' 16 + 32: shape edit, file property edit, update with references and non-shape edit. So (value
  ''' And kEditMaskCmdType) &lt;&gt; 0 is true for any of those four.
  ''' </summary>
  Public Enum CommandTypesEnum
    kShapeEditCmdType = 1
    kQueryOnlyCmdType = 2
    kFileOperationsCmdType = 4
    kFilePropertyEditCmdType = 8
    kUpdateWithReferencesCmdType = 16
    kNonShapeEditCmdType = 32
    kEditMaskCmdType = 57
    kReferencesChangeCmdType = 64
    kSchemaChangeCmdType = 128
  End Enum

  Public Enum ButtonDisplayEnum
    kNoTextWithIcon = 43009
    kAlwaysDisplayText = 43010
    kDisplayTextInLearningMode = 43011
  End Enum

  ''' <summary>
  ''' Each docking state is a distinct power of two, running from 1 to 32.
  ''' </summary>
  Public Enum DockingStateEnum
    kDockBottom = 1
    kDockLeft = 2
    kDockRight = 4
    kDockTop = 8
    kFloat = 16
    kDockLastKnown = 32
  End Enum

  Public Enum SelectionFilterEnum
    kAssemblyOccurrenceFilter = 16640
    kAssemblyLeafOccurrenceFilter = 16643
    kDrawingDimensionFilter = 16900
    kDrawingBalloonFilter = 16906
  End Enum

  Public Enum SelectionDeviceEnum
    kGraphicsWindowSelection = 15361
    kBrowserSelection = 15362
    kNameSelection = 15363
    kUnknownSelection = 15364
  End Enum

  ''' <summary>
  ''' The mouse buttons are the bit values 1, 2 and 4, with 0 for none, so one button can be tested
  ''' inside a combined value with And.
  ''' </summary>
  Public Enum MouseButtonEnum
    kNoneMouseButton = 0
    kLeftMouseButton = 1
    kRightMouseButton = 2
    kMiddleMouseButton = 4
  End Enum

  ''' <summary>
  ''' Each name is a sum of Shift 1, Ctrl 2 and Alt 4. For example, kShiftStateCtrlAlt is 2 + 4 = 6
  ''' and kShiftStateShiftCtrlAlt is 1 + 2 + 4 = 7, so (state And kShiftStateCtrl) &lt;&gt; 0 holds
  ''' for 2, 3, 6 and 7.
  ''' </summary>
  Public Enum ShiftStateEnum
    kShiftStateNone = 0
    kShiftStateShift = 1
    kShiftStateCtrl = 2
    kShiftStateShiftCtrl = 3
    kShiftStateAlt = 4
    kShiftStateShiftAlt = 5
    kShiftStateCtrlAlt = 6
    kShiftStateShiftCtrlAlt = 7
  End Enum

  Public Enum PrivateEventTypeEnum
    kFileNameEvent = 6657
    kNameEvent = 6658
    kDimensionEvent = 6659
    kStringEvent = 6660
    kCommandNameEvent = 6661
  End Enum

  Public Enum IOMechanismEnum
    kUnspecifiedIOMechanism = 13057
    kDataDropIOMechanism = 13058
    kFileBrowseIOMechanism = 13059
    kPasteSpecialIOMechanism = 13060
  End Enum

  Public Enum PrintRangeEnum
    kPrintCurrentSheet = 14081
    kPrintAllSheets = 14082
    kPrintSheetRange = 14083
  End Enum

  Public Enum PrintScaleModeEnum
    kPrintFullScale = 13825
    kPrintBestFitScale = 13826
    kPrintCustomScale = 13827
    kPrintCurrentWindow = 13828
  End Enum

  Public Enum PrintOrientationEnum
    kPortraitOrientation = 13569
    kLandscapeOrientation = 13570
    kDefaultOrientation = 13571
  End Enum

  Public Enum PaperSizeEnum
    kPaperSizeA3 = 14340
    kPaperSizeA4 = 14341
  End Enum

  Public Enum UnitsTypeEnum
    kMillimeterLengthUnits = 11269
  End Enum

  Public Enum ViewOrientationTypeEnum
    kDefaultViewOrientation = 10753
  End Enum

  Public Enum DrawingViewStyleEnum
    kHiddenLineDrawingViewStyle = 32257
    kHiddenLineRemovedDrawingViewStyle = 32258
    kShadedDrawingViewStyle = 32259
    kFromBaseDrawingViewStyle = 32260
    kShadedHiddenLineDrawingViewStyle = 32261
  End Enum

  ''' <summary>
  ''' kFirstLevelComponents and kStructured share the value 46593. Comparisons and Select Case
  ''' cannot tell them apart, and ToString gives a single name for both.
  ''' </summary>
  Public Enum PartsListLevelEnum
    kFirstLevelComponents = 46593
    kStructured = 46593
    kPartsOnly = 46594
    kStructuredAllLevels = 46595
  End Enum

  Public Enum AssetTypeEnum
    kAssetTypeAppearance = 99073
    kAssetTypeMaterial = 99074
    kAssetTypePhysicalProperties = 99075
    kAssetTypeUnknown = 99076
  End Enum
End Namespace
