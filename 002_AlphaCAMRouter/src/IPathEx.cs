/*
 * Declares a hidden COM interface, reachable only through IUnknown and its vtable, with two extra
 * path operations.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("C86C5060-E245-11D3-B65D-00C0DF227F4A"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible), ComConversionLoss, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPathEx
    {
        /// <summary>
        /// With no IDispatch route, calls bind by vtable slot, so these two declarations must keep
        /// the native interface's order. The IntPtr outputs are passed by value as raw addresses,
        /// so the caller must supply memory the callee can write to.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int IntersectWithLineInProc([In] double X1, [In] double Y1, [In] double X2, [In] double Y2, [In] bool IncludeTangents, [Out] IntPtr XIntersection, [Out] IntPtr YIntersection);
        [TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path ConvertUpDownToElements([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path PrevPath, [In] double ChordTolerance, [In] int Flags);
    }
}
