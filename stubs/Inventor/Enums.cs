// Stand-in for Inventor's API: the enumerations the toolkit uses, with Inventor's numeric values
// where the code or a stored setting depends on them.
namespace Inventor
{
    /// <summary>
    /// Inventor's ObjectTypeEnum has many more members than these. Only the listed object types
    /// have a value in this stub.
    /// </summary>
    public enum ObjectTypeEnum
    {
        kUnknownObject = 0,
        kApplicationObject = 50331904,
        kDocumentObject = 50332160,
        kPartDocumentObject, kAssemblyDocumentObject, kDrawingDocumentObject, kPresentationDocumentObject,
        kComponentOccurrenceObject = 67113776, kComponentOccurrenceProxyObject,
        kAngleConstraintObject = 100675328, kFlushConstraintObject, kInsertConstraintObject, kMateConstraintObject, kTangentConstraintObject,
        kSheetMetalComponentDefinitionObject = 150995200, kPartComponentDefinitionObject, kAssemblyComponentDefinitionObject,
        kBalloonObject = 117478400,
        kPlanarSketchObject = 83910656, kPlanarSketchProxyObject, kSketch3DObject, kSketch3DProxyObject,
        kWorkPlaneObject = 83919616, kWorkPlaneProxyObject, kWorkAxisObject, kWorkAxisProxyObject, kWorkPointObject, kWorkPointProxyObject,
        kSurfaceBodyObject = 83886336, kSurfaceBodyProxyObject, kFaceObject, kFaceProxyObject, kEdgeObject, kEdgeProxyObject, kWorkSurfaceObject, kWorkSurfaceProxyObject,
        kTransactionObject = 50344192, kViewObject = 50345216, kCameraObject,
        kNameValueMapObject = 50348288, kObjectCollectionObject, kObjectsEnumeratorObject,
        kGenericObject = 99999999,
    }

    public enum DocumentTypeEnum
    {
        kUnknownDocumentObject = 12289, kPartDocumentObject = 12290, kAssemblyDocumentObject = 12291,
        kDrawingDocumentObject = 12292, kPresentationDocumentObject = 12293, kDesignElementDocumentObject = 12294,
        kForeignModelDocumentObject = 12295, kSATFileDocumentObject = 12296, kNoDocument = 12297,
    }

    public enum CommandTypesEnum
    {
        kShapeEditCmdType = 1, kQueryOnlyCmdType = 2, kFilePropertyEditCmdType = 4, kUpdateWithReferencesCmdType = 8,
        kNonShapeEditCmdType = 16, kEditMaskCmdType = 32, kReferencesChangeCmdType = 64, kSchemaChangeCmdType = 128,
        kFileOperationsCmdType = 256,
    }

    public enum ButtonDisplayEnum { kDisplayTextInLearningMode = 33281, kAlwaysDisplayText = 33282, kNoTextWithIcon = 33283 }

    public enum CursorTypeEnum { kCursorTypeDefault = 15873, kCursorTypeWindows, kCursorTypeCustom, kCursorBuiltInArrow = 15880, kCursorBuiltInSelectArrow, kCursorBuiltInCursorSelComp }

    public enum SelectionDeviceEnum { kGraphicsWindowSelection = 59393, kBrowserSelection = 59394 }

    /// <summary>
    /// Inventor's SelectionFilterEnum has many more filters than this stub lists. A filter that is
    /// left out here cannot be named.
    /// </summary>
    public enum SelectionFilterEnum
    {
        kAllEntitiesFilter = 100357, kAllPointEntities = 100358, kAllLinearEntities, kAllCircularEntities, kAllPlanarEntities,
        kPartFaceFilter = 100363, kPartFacePlanarFilter, kPartEdgeFilter, kPartVertexFilter, kPartBodyFilter,
        kWorkPlaneFilter = 100380, kWorkAxisFilter, kWorkPointFilter, kWorkSurfaceFilter,
        kSketchObjectFilter = 100390, kSketch3DObjectFilter,
        kAssemblyOccurrenceFilter = 100400, kAssemblyLeafOccurrenceFilter,
        kDrawingBalloonFilter = 100450, kDrawingDimensionFilter, kDrawingCurveSegmentFilter, kDrawingViewFilter,
    }

    public enum EventTimingEnum { kBefore = 18689, kAfter = 18690, kAbort = 18691 }
    public enum HandlingCodeEnum { kEventNotHandled = 8449, kEventHandled = 8450, kEventCanceled = 8451 }

    public enum HealthStatusEnum
    {
        kUpToDateHealth = 11777, kOutOfDateHealth, kInErrorHealth, kCannotComputeHealth, kInconsistentHealth,
        kRedundantHealth, kUnknownHealth, kDriverLostHealth, kSuppressedHealth,
    }

    public enum DisplayModeEnum { kShadedRendering = 8707, kHiddenEdgeRendering = 8705, kWireframeRendering = 8706, kShadedWithEdgesRendering = 8710, kShadedWithHiddenEdgesRendering = 8711 }

    public enum AngleConstraintSolutionTypeEnum { kDirectedSolution = 78593, kUndirectedSolution = 78594, kReferenceVectorSolution = 78595 }
    public enum BOMStructureEnum { kDefaultBOMStructure = 51969, kNormalBOMStructure, kPhantomBOMStructure, kReferenceBOMStructure, kPurchasedBOMStructure, kInseparableBOMStructure, kVariesBOMStructure }
    public enum BooleanTypeEnum { kBooleanTypeDifference = 20993, kBooleanTypeUnion, kBooleanTypeIntersect }
    public enum CurveTypeEnum { kUnknownCurve = 5121, kLineCurve, kLineSegmentCurve, kCircleCurve, kCircularArcCurve }
    public enum DefaultDrawingFileTypeEnum { kIDWDefaultDrawingFileType = 122113, kDWGDefaultDrawingFileType }
    public enum DraftingStandardEnum { kDefault_DraftingStandard = 29185, kANSI_DraftingStandard, kISO_DraftingStandard }
    public enum DrawingSheetSizeEnum
    {
        kCustomDrawingSheetSize = 9985, kADrawingSheetSize, kBDrawingSheetSize, kCDrawingSheetSize, kDDrawingSheetSize,
        kEDrawingSheetSize, kFDrawingSheetSize, kA0DrawingSheetSize, kA1DrawingSheetSize, kA2DrawingSheetSize,
        kA3DrawingSheetSize, kA4DrawingSheetSize,
    }
    public enum DrawingViewStyleEnum { kHiddenLineDrawingViewStyle = 32257, kHiddenLineRemovedDrawingViewStyle, kShadedDrawingViewStyle }
    public enum LevelOfDetailEnum { kMasterLevelOfDetail = 52481, kAllComponentsSuppressedLevelOfDetail, kAllPartsSuppressedLevelOfDetail, kAllContentSuppressedLevelOfDetail, kCustomLevelOfDetail, kSubstituteLevelOfDetail }
    public enum OLEDocumentTypeEnum { kOLEDocumentEmbeddingObject = 47617, kOLEDocumentLinkObject, kOLEDocumentSheetObject }
    public enum PropertiesForDesignTrackingPropertiesEnum { kAppearanceDesignTrackingProperties = 0x48, kAuthorityDesignTrackingProperties = 0x2b, kCatalogWebLinkDesignTrackingProperties = 0x17, kCategoriesDesignTrackingProperties = 0x38, kCheckedByDesignTrackingProperties = 10, kCostCenterDesignTrackingProperties = 9, kCostDesignTrackingProperties = 0x24, kCreationDateDesignTrackingProperties = 4, kDateCheckedDesignTrackingProperties = 11, kDateEngrApprovedDesignTrackingProperties = 13, kDateMfgApprovedDesignTrackingProperties = 0x23, kDensityDesignTrackingProperties = 0x3d, kDesignerDesignTrackingProperties = 0x29, kDesignStatusDesignTrackingProperties = 40, kDescriptionDesignTrackingProperties = 0x1d, kDocSubTypeDesignTrackingProperties = 0x1f, kDocSubTypeNameDesignTrackingProperties = 0x20, kDrawingDeferUpdateDesignTrackingProperties = 0x33, kEngineerDesignTrackingProperties = 0x2a, kEngrApprovedByDesignTrackingProperties = 12, kExternalPropRevIdDesignTrackingProperties = 0x2e, kFlatPatternDeferUpdateDesignTrackingProperties = 0x49, kFlatPatternExtentsAreaDesignTrackingProperties = 0x41, kFlatPatternExtentsLengthDesignTrackingProperties = 0x40, kFlatPatternExtentsWidthDesignTrackingProperties = 0x3f, kLanguageDesignTrackingProperties = 50, kLastUpdatedWithDesignTrackingProperties = 0x43, kManufacturerDesignTrackingProperties = 0x30, kMassDesignTrackingProperties = 0x3a, kMaterialDesignTrackingProperties = 20, kMaterialIdentifierDesignTrackingProperties = 0x47, kMfgApprovedByDesignTrackingProperties = 0x22, kParameterizedTemplateDesignTrackingProperties = 0x2c, kPartIconDesignTrackingProperties = 0x1c, kPartNumberDesignTrackingProperties = 5, kPartPropRevIdDesignTrackingProperties = 0x15, kProjectDesignTrackingProperties = 7, kProxyRefreshDateDesignTrackingProperties = 0x21, kSheetMetalRuleDesignTrackingProperties = 0x42, kStandardDesignTrackingProperties = 0x25, kStandardRevisionDesignTrackingProperties = 0x2f, kStandardsOrganizationDesignTrackingProperties = 0x31, kStockNumberDesignTrackingProperties = 0x37, kSurfaceAreaDesignTrackingProperties = 0x3b, kTemplateRowDesignTrackingProperties = 0x2d, kUserStatusDesignTrackingProperties = 0x11, kValidMassPropsDesignTrackingProperties = 0x3e, kVendorDesignTrackingProperties = 0x1e, kVolumeDesignTrackingProperties = 0x3c, kWeldMaterialDesignTrackingProperties = 0x39 }
    public enum PropertiesForSummaryInformationEnum { kTitleSummaryInformation = 2, kSubjectSummaryInformation = 3, kAuthorSummaryInformation = 4, kKeywordsSummaryInformation = 5, kCommentsSummaryInformation = 6, kRevisionSummaryInformation = 9 }
    public enum PropertiesForDocSummaryInformationEnum { kCategoryDocSummaryInformation = 2, kManagerDocSummaryInformation = 14, kCompanyDocSummaryInformation = 15 }
    public enum SurfaceTypeEnum { kUnknownSurface = 5889, kPlaneSurface, kCylinderSurface }
    public enum SystemOfMeasureEnum { kDefaultSystemOfMeasure = 15617, kEnglishSystemOfMeasure, kMetricSystemOfMeasure }
    public enum UnitsTypeEnum { kDefaultDisplayLengthUnits = 11268, kCentimeterLengthUnits = 11269, kMillimeterLengthUnits = 11270, kMeterLengthUnits = 11271, kInchLengthUnits = 11272, kFootLengthUnits = 11273, kKilogramMassUnits = 11283, kGramMassUnits = 11284 }
    public enum ValueTypeEnum { kStringType = 3, kDoubleType = 5 }
    public enum ViewOrientationTypeEnum { kDefaultViewOrientation = 10753, kFrontViewOrientation, kTopViewOrientation }
}
