namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestParts; New on it creates NestPartsClass.
    /// </summary>
    [ComImport, Guid("5FFBEE0B-0A71-4255-BEBB-99F138EEFC4D"), CoClass(typeof(NestPartsClass))]
    public interface NestParts : INestParts
    {
    }
}
