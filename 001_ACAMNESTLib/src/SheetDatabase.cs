namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of ISheetDatabase; New on it creates SheetDatabaseClass.
    /// </summary>
    [ComImport, Guid("EE72FD01-BA42-4DFC-8BDE-9D522F43DE75"), CoClass(typeof(SheetDatabaseClass))]
    public interface SheetDatabase : ISheetDatabase
    {
    }
}
