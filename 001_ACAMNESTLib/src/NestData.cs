namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestData; New on it creates NestDataClass.
    /// </summary>
    [ComImport, Guid("175E5A9E-72D2-4163-B751-382357CD5D6A"), CoClass(typeof(NestDataClass))]
    public interface NestData : INestData
    {
    }
}
