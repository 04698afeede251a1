/*
 * Declares the COM interfaces for drawing layers. Layers looks up a Layer by name or number, and a
 * Layer exposes its color and the Paths on it; IPath.SetLayer and Spline.SetLayer take a Layer
 * obtained here.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("028BAE12-49E1-4B3E-87C1-3FE8F331D9DC"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Layer
    {
        [DispId(1)]
        AlphaCAMRouter.AcamColor Color { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] set; }
        /// <summary>
        /// Get-only, so the set of paths on a layer cannot be replaced through this property.
        /// </summary>
        [DispId(2)]
        AlphaCAMRouter.Paths Geometries { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Item is DispId 0 and the default member. Its VARIANT argument lets a C# caller pass either a
    /// string or an int, boxed as object.
    /// </summary>
    [ComImport, Guid("AA8BD16A-06F4-4444-8B10-D508777E8233"), DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Layers
    {
        /// <summary>
        /// Index is a layer name or a number, passed as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Layer Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
    }
}
