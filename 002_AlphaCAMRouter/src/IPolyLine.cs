/*
 * Describes a dual COM interface for building a polyline: each AddLine call passes one X, Y, Z
 * point, and Finish returns a Path interface pointer.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("2EBF8F66-48A8-11D2-9872-00104B4AF281"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPolyLine
    {
        /// <summary>
        /// The coordinates are plain doubles passed by value, and the call returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void AddLine([In] double X, [In] double Y, [In] double Z);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path Finish();
    }
}
