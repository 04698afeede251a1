namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestExtensions; New on it creates NestExtensionsClass.
    /// </summary>
    [ComImport, Guid("7B37B17F-B44C-4625-A435-B137E03E6AAF"), CoClass(typeof(NestExtensionsClass))]
    public interface NestExtensions : INestExtensions
    {
    }
}
