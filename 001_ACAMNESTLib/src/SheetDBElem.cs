namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of ISheetDBElem; New on it creates SheetDBElemClass.
    /// </summary>
    [ComImport, Guid("65FD3369-7398-404A-852F-0C092EA7BC25"), CoClass(typeof(SheetDBElemClass))]
    public interface SheetDBElem : ISheetDBElem
    {
    }
}
