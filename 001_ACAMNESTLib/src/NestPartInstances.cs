namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestPartInstances; New on it creates NestPartInstancesClass.
    /// </summary>
    [ComImport, Guid("8B25EDA4-0887-4EA2-A9B6-D78ABCDDC8D9"), CoClass(typeof(NestPartInstancesClass))]
    public interface NestPartInstances : INestPartInstances
    {
    }
}
