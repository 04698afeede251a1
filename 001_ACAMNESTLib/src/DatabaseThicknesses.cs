namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of IDatabaseThicknesses; New on it creates DatabaseThicknessesClass.
    /// </summary>
    [ComImport, Guid("A09823E9-8D42-42A1-B8DF-A2D9342DAFB1"), CoClass(typeof(DatabaseThicknessesClass))]
    public interface DatabaseThicknesses : IDatabaseThicknesses
    {
    }
}
