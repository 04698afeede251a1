/*
 * Declares a COM-imported polyline whose AddLine passes each X, Y, Z triple by value to the native
 * object, and whose argument-free Finish returns the result as a Path interface.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    [Guid("2EBF8F67-48A8-11D2-9872-00104B4AF281"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class PolyLineClass : IPolyLine, PolyLine
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        public virtual extern void AddLine([In] double X, [In] double Y, [In] double Z);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path Finish();
    }
}
