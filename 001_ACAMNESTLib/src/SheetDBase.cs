namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of ISheetDBase; New on it creates SheetDBaseClass.
    /// </summary>
    [ComImport, Guid("98D8443D-C842-4F05-9D64-BB03AE1A65C6"), CoClass(typeof(SheetDBaseClass))]
    public interface SheetDBase : ISheetDBase
    {
    }
}
