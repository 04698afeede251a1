namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface with the id of INestInformation; New on it creates NestInformationClass.
    /// </summary>
    [ComImport, Guid("6B205E8C-FD6E-44ED-ABA2-9FD6870B42BB"), CoClass(typeof(NestInformationClass))]
    public interface NestInformation : INestInformation
    {
    }
}
