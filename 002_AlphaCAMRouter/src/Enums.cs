namespace AlphaCAMRouter
{
    /// <summary>
    /// Side of the path the tool runs on, seen along the path direction. acamLEFT and acamRIGHT are
    /// the same values as acamToolSideLeft and acamToolSideRight; 0 puts the tool on the path.
    /// </summary>
    public enum AcamToolSide
    {
       acamToolSideLeft = -1,
       acamToolSideRight = 1,
       acamLEFT = -1,
       acamRIGHT = 1
    }

    /// <summary>
    /// Side of a closed path the tool runs on. Manual (0) keeps the side given by the path itself.
    /// </summary>
    public enum AcamToolInOut
    {
       acamINSIDE = -1,
       acamToolInOutManual = 0,
       acamOUTSIDE = 1
    }

    public enum AcamLeadType
    {
       acamLeadNone = 0,
       acamLeadLine = 1,
       acamLeadArc = 2
    }

    public enum AcamCorners
    {
       acamCornersBlended = 0,
       acamCornersROUND = 1,
       acamAverageCenter = 2
    }

    /// <summary>
    /// Three-valued answer of the path tests. ACAMTRUE is the same value as acamResultTRUE.
    /// </summary>
    public enum AcamResult
    {
       acamResultFALSE = 0,
       acamResultTRUE = 1,
       ACAMTRUE = 1
    }

    public enum AcamHatchStyle
    {
       acamHatchLINES = 0
    }

    /// <summary>
    /// Kind of a path. Only NORMAL is plain geometry.
    /// </summary>
    public enum AcamPathType
    {
       NORMAL = 0,
       GROUP = 1,
       DXF3D = 2,
       PATTERN = 3
    }

    public enum AcamProcessType
    {
       UNASSIGNED = 0
    }

    /// <summary>
    /// Drilling cycle of a MillData.
    /// </summary>
    public enum AcamDrillType
    {
    }

    /// <summary>
    /// Corner that IPaths.Skew moves.
    /// </summary>
    public enum AcamSkewCorner
    {
    }
}
