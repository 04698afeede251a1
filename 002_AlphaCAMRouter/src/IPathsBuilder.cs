/*
 * Describes a dual COM interface that makes path geometry. It can create 2D lines, circles,
 * rectangles, 3D polylines and 2D or CAD geometry, or convert a Spline, and each result comes back
 * as a COM interface pointer. Other members join, clip, hand the contents to another builder,
 * finish or delete. Calls reach the native object through the vtable in declaration order or
 * through IDispatch by DispId.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("6C9958D6-E9D7-4A7D-8F19-815DE56426E0"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPathsBuilder
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path Create2DLine([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void Finish();
        /// <summary>
        /// Tolerance is passed unchanged as a double. This matches the JoinGeosQuick signature on
        /// IPaths, but each interface routes to its own implementation.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void JoinGeosQuick([In] double Tolerance);
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path SplineToPath([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Spline Spline, [In] double Tolerance);
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CreateCircle([In] double Diameter, [In] double CenterX, [In] double CenterY);
        /// <summary>
        /// The other builder is passed as a COM interface pointer, so it must be a live
        /// PathsBuilder object.
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveToPathsBuilder([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.PathsBuilder OtherBuilder);
        /// <summary>
        /// Unlike the other creators, this returns a PolyLine rather than a Path. IPolyLine offers
        /// AddLine and a Finish that returns a Path, so a caller reaches a Path in steps.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.PolyLine Create3DPolyline([In] double X, [In] double Y, [In] double Z);
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Geo2D Create2DGeometry([In] double X, [In] double Y);
        /// <summary>
        /// CreateCircle2 takes the same diameter and centre as CreateCircle, plus a CW flag and a
        /// StartDir, all passed unchanged.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CreateCircle2([In] double Diameter, [In] double CenterX, [In] double CenterY, [In] bool CW, [In] double StartDir);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CreateRectangle([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.GeoCad CreateCadGeometry();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)]
        void Clip([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path pVal);
    }
}
