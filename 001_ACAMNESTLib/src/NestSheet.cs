namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestSheet; New on it creates NestSheetClass.
    /// </summary>
    [ComImport, Guid("393B862B-F535-4010-B5EF-1D1482809F2A"), CoClass(typeof(NestSheetClass))]
    public interface NestSheet : INestSheet
    {
    }
}
