namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of IDatabaseMaterials; New on it creates DatabaseMaterialsClass.
    /// </summary>
    [ComImport, Guid("E838A5C4-4986-451E-8BAA-DDDDC5FE51E6"), CoClass(typeof(DatabaseMaterialsClass))]
    public interface DatabaseMaterials : IDatabaseMaterials
    {
    }
}
