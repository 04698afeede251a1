namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of IDatabaseZones; New on it creates DatabaseZonesClass.
    /// </summary>
    [ComImport, Guid("07D9A612-7B31-4B54-94BF-2E947A15A8DC"), CoClass(typeof(DatabaseZonesClass))]
    public interface DatabaseZones : IDatabaseZones
    {
    }
}
