namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of IDatabaseSheets; New on it creates DatabaseSheetsClass.
    /// </summary>
    [ComImport, Guid("6E1E0BC1-947A-47F9-B4DA-3B867F0FD960"), CoClass(typeof(DatabaseSheetsClass))]
    public interface DatabaseSheets : IDatabaseSheets
    {
    }
}
