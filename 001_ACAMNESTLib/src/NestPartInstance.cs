namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestPartInstance; New on it creates NestPartInstanceClass.
    /// </summary>
    [ComImport, Guid("972F8639-17D0-4413-A31B-E0F509880998"), CoClass(typeof(NestPartInstanceClass))]
    public interface NestPartInstance : INestPartInstance
    {
    }
}
