namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of IDatabaseMaterial; New on it creates DatabaseMaterialClass.
    /// </summary>
    [ComImport, Guid("26947A4F-EE56-4834-A341-A8166EA72D77"), CoClass(typeof(DatabaseMaterialClass))]
    public interface DatabaseMaterial : IDatabaseMaterial
    {
    }
}
