namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of IDatabaseThickness; New on it creates DatabaseThicknessClass.
    /// </summary>
    [ComImport, Guid("90B2BF65-02D7-47BB-9F1B-4B7035C8D9A2"), CoClass(typeof(DatabaseThicknessClass))]
    public interface DatabaseThickness : IDatabaseThickness
    {
    }
}
