namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of ISheetList; New on it creates SheetListClass.
    /// </summary>
    [ComImport, Guid("0687113C-A6A0-4D3C-B56F-432DF61A5774"), CoClass(typeof(SheetListClass))]
    public interface SheetList : ISheetList
    {
    }
}
