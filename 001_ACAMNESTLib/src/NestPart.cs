namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestPart; New on it creates NestPartClass.
    /// </summary>
    [ComImport, Guid("8ACC255D-1758-4296-AE13-FA3DC51E1641"), CoClass(typeof(NestPartClass))]
    public interface NestPart : INestPart
    {
    }
}
