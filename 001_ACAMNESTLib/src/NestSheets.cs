namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestSheets; New on it creates NestSheetsClass.
    /// </summary>
    [ComImport, Guid("D55B5242-FAEA-4704-8C71-0EB0746BC751"), CoClass(typeof(NestSheetsClass))]
    public interface NestSheets : INestSheets
    {
    }
}
