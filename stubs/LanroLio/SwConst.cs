// Stands in for the CAD system's API: constants for documents, selections, dimensions and annotations.
namespace SwConst
{
    public enum swDocumentTypes_e { swDocNONE = 0, swDocPART = 1, swDocASSEMBLY = 2, swDocDRAWING = 3 }
    public enum swSelectType_e
    {
        swSelSKETCHSEGS = 9, swSelSHEETS = 11, swSelDRAWINGVIEWS = 12, swSelDIMENSIONS = 14, swSelNOTES = 15,
        swSelGTOLS = 16, swSelSFSYMBOLS = 17, swSelDATUMTAGS = 18, swSelSUBSKETCHINST = 19
    }
    public enum swAnnotationType_e { swDatumTag = 2, swDisplayDimension = 4, swGTol = 5, swNote = 6, swSFSymbol = 7 }
    public enum swAnnotationOwner_e { swDetailingNoOwner = 0, swDetailingSheet = 1 }
    public enum swAnnotationVisibilityState_e { swAnnotationHidden = 0, swAnnotationVisible = 1 }
    public enum swDimensionType_e
    {
        swDimensionTypeUnknown = 0, swLinearDimension = 2, swAngularDimension = 3, swRadialDimension = 5,
        swDiameterDimension = 6, swChamferDimension = 14
    }
    public enum swTolType_e
    {
        swTolNONE = 0, swTolBILAT = 2, swTolLIMIT = 3, swTolSYMMETRIC = 4, swTolMIN = 5, swTolMAX = 6,
        swTolFIT = 7, swTolFITWITHTOL = 8, swTolFITTOLONLY = 9
    }
    public enum swDimensionTextParts_e
    {
        swDimensionTextAll = 0, swDimensionTextPrefix = 1, swDimensionTextSuffix = 2,
        swDimensionTextCalloutAbove = 3, swDimensionTextCalloutBelow = 4
    }
    public enum swInConfigurationOpts_e { swSpecifyConfiguration = 2 }
    public enum swCustomInfoType_e { swCustomInfoText = 30 }
    public enum swConstraintType_e { swConstraintType_CONCENTRIC = 10 }
    public enum swDeleteSelectionOptions_e { swDelete_Absorbed = 1 }
    public enum swDwgPaperSizes_e { swDwgPaperA4sizeVertical = 7 }
    public enum swDwgTemplates_e { swDwgTemplateNone = 0 }
}
