/*
 * Declares named integer constants for routing and display settings: approach methods, lead types,
 * axis modes, toolbar identifiers, CAD file formats and colours. The types hold no logic and share
 * no state. Each member has an explicit value, so any cast between these enums and int depends on
 * the numbers, and renumbering a member changes what an existing int maps to.
 */
namespace AlphaCAMRouter
{
    public enum Acam3DApproachMethod
    {
       acam3DApproachSPIRAL = 0,
       acam3DApproachZIGZAG = 1,
       acam3DApproachPLUNGE = 2
    }

    public enum Acam3DApproachSlope
    {
       acam3DApproachANGLE = 0,
       acam3DApproachPITCH = 1
    }

    public enum AcamAnimateWPMoves
    {
       acamAnimateWPMovesAuto = 0,
       acamAnimateWPMovesAlways = 1,
       acamAnimateWPMovesNever = 2
    }

    public enum AcamAssociateType
    {
       /// <summary>
       /// Numbering starts at 1, so default(AcamAssociateType), which is 0, matches no named
       /// member, and an unset field of this type fails Enum.IsDefined.
       /// </summary>
       acamAssociateMachine = 1,
       acamAssociateFoulCheck = 2,
       acamAssociateMaterial = 3
    }

    public enum AcamAutoLeadMethod
    {
       acamAutoLeadMethodAUTO = 0,
       acamAutoLeadMethodAUTO_LINKED = 1
    }

    public enum AcamAutoLeadType
    {
       acamAutoLeadPERPENDICULAR = 0,
       acamAutoLeadTANGENTIAL = 1,
       acamAutoLeadNONE = 2,
       acamAutoLeadANGLE = 3
    }

    public enum AcamAutoToolSide
    {
       acamToolSideCUT = 0,
       acamToolSidePOCKET = 1
    }

    public enum AcamAxis
    {
       acamAxis3 = 0,
       acamAxis4XZ = 1,
       acamAxis4YZ = 2,
       acamAxis5 = 3,
       acamAxis3HELICAL = 4,
       acamAxis4XY = 5,
       acamAxis3LOCAL = 6,
       acamAxis4XY90 = 7
    }

    public enum AcamButtonBar
    {
       /// <summary>
       /// Declaration order does not follow numeric order (FILE 0xE80C, then EDIT 0xE80F, then VIEW
       /// 0xE80D), so Enum.GetValues, which sorts by value, lists these differently from the
       /// source.
       /// </summary>
       acamButtonBarFILE = 0xE80C,
       acamButtonBarEDIT = 0xE80F,
       acamButtonBarVIEW = 0xE80D,
       acamButtonBarUTILS = 0xE812,
       acamButtonBarFAST_GEOMETRY = 0xE80B,
       acamButtonBarCAD_GEOMETRY = 0xE80E,
       acamButtonBar3D = 0xE814,
       acamButtonBarCAD = 0xE810,
       acamButtonBarMACHINING = 0xE811,
       acamButtonBarWORKPLANES = 0xE815,
       acamButtonBarCAXIS = 0xE813,
       acamButtonBarUSER1 = 0xE816,
       acamButtonBarPANEL = 0xE817,
       acamButtonBarVIEWS = 0xE81A,
       acamButtonBarVBA = 0xE81B,
       acamButtonBarEDIT_MODE = 0xE81C,
       acamButtonBarMACHINE_CONFIG = 0xE81D,
       acamButtonBarARC = 0xE81E,
       acamButtonBarCIRCLE = 0xE81F,
       acamButtonBarSPLINES = 0xE820,
       acamButtonBarSPECIAL_GEO = 0xE821,
       acamButtonBarDISPLAY_OPTIONS = 0xE822,
       acamButtonBarSIMULATION = 0xE823,
       acamButtonBarSNAPS = 0xE824,
       acamButtonBarCLAMPS = 0xE825,
       acamButtonBarEDIT_MACHINING = 0xE826,
       acamButtonBarSTYLES = 0xE827,
       acamButtonBarUSER_CODE = 0xE828,
       acamButtonBarTWIN_TURRET = 0xE829,
       acamButtonBarTURNING = 0xE82A,
       acamButtonBarGEO_QUERY = 0xE82B
    }

    public enum AcamCadType
    {
       /// <summary>
       /// No member has value 0 or 1, so default(AcamCadType) is unnamed, and acamCADFILE sits
       /// apart at 999.
       /// </summary>
       acamDXF = 2,
       acamDWG = 3,
       acamIGES = 4,
       acamCADL = 5,
       acamVDA = 6,
       acamANVIL = 7,
       acamXYZ = 8,
       acamSTL = 9,
       acamCADFILE = 999
    }

    public enum AcamColor
    {
       acamBLACK = 0,
       acamDARK_BLUE = 1,
       acamDARK_GREEN = 2,
       acamDARK_CYAN = 3,
       acamDARK_RED = 4,
       acamDARK_MAGENTA = 5,
       acamBROWN = 6,
       acamLIGHT_GREY = 7,
       acamDARK_GREY = 8,
       acamBLUE = 9,
       acamGREEN = 10,
       acamCYAN = 11,
       acamRED = 12,
       acamMAGENTA = 13,
       acamYELLOW = 14,
       acamWHITE = 15,
       /// <summary>
       /// These extra names reuse 12, 10, 14 and 6, so they are aliases. For example, acamLIGHTRED
       /// == acamRED is true, and ToString on such a value may return either name, so code should
       /// not branch on the string.
       /// </summary>
       acamLIGHTRED = 12,
       acamColorLightGreen = 10,
       LIGHTRED = 12,
       YELLOW = 14,
       BROWN = 6
    }

    public enum AcamColorIndex
    {
       /// <summary>
       /// Indices start at 16, just past the last AcamColor value of 15, so the numeric ranges of
       /// the two enums do not overlap.
       /// </summary>
       acamColorBACKGROUND = 16,
       acamColorGEOMETRY = 17,
       acamColorCONSTRUCTION = 18,
       acamColorACTUAL = 19,
       acamColorSELECT = 20,
       acamColorOPEN = 21,
       acamColorGEO_RAPID = 22,
       acamColorCURRENT_CONS = 23,
       acamColorCURRENT_GEO = 24,
       acamColorSHEET = 25,
       acamColorPOLYLINE = 26,
       acamColor2D_SPLINES = 27,
       acamColor3D_SPLINES = 28,
       acamColorDISABLED = 29,
       acamColorBILLET = 30,
       acamColorDIM = 31,
       acamColorTEXT = 32,
       acamColorSURFACES = 33,
       acamColorAREA_HATCH = 34
    }
}
