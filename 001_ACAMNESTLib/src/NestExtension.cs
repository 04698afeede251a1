namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestExtension; New on it creates NestExtensionClass.
    /// </summary>
    [ComImport, Guid("6EC96D6F-3CA5-4B12-A9A0-3BE960F94DB0"), CoClass(typeof(NestExtensionClass))]
    public interface NestExtension : INestExtension
    {
    }
}
