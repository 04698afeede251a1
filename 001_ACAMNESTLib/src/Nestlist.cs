namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestList; New on it creates NestlistClass.
    /// </summary>
    [ComImport, Guid("32E79675-9214-4CCF-BC22-68AB6B9574A0"), CoClass(typeof(NestlistClass))]
    public interface Nestlist : INestList
    {
    }
}
