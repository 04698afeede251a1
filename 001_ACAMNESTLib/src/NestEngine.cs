namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestEngine; New on it creates NestEngineClass.
    /// </summary>
    [ComImport, Guid("67426269-0738-4335-AC13-6AE288FE096D"), CoClass(typeof(NestEngineClass))]
    public interface NestEngine : INestEngine
    {
    }
}
