namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INesting; New on it creates NestingClass.
    /// </summary>
    [ComImport, Guid("31DEE408-CC4F-44A8-87AC-C1C8770CA018"), CoClass(typeof(NestingClass))]
    public interface Nesting : INesting
    {
    }
}
