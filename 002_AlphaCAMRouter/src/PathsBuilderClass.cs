/*
 * Declares a COM-imported builder class whose members are all extern calls that the runtime
 * forwards to the native object registered under the class Guid, so no managed logic runs here.
 * The creating methods take plain doubles by value and return the new object as a COM interface
 * (Path, PolyLine, Geo2D or GeoCad), while the void methods act on the builder itself or on an
 * object passed in. The DispId on each member fixes the dispatch number used for late-bound calls,
 * so changing one would send those calls to a different native routine.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// ComImport with ClassInterfaceType.None means no class interface is generated: callers reach
    /// these members through IPathsBuilder or PathsBuilder, and constructing the class asks COM to
    /// create the object registered under this Guid.
    /// </summary>
    [ComImport, Guid("8BFD0C6C-16E0-4233-834A-FC29F7BAA5B6"), ClassInterface(ClassInterfaceType.None)]
    public class PathsBuilderClass : IPathsBuilder, PathsBuilder
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path Create2DLine([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        public virtual extern void Finish();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        public virtual extern void JoinGeosQuick([In] double Tolerance);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path SplineToPath([In, MarshalAs(UnmanagedType.Interface)] Spline Spline, [In] double Tolerance);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        public virtual extern void Delete();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path CreateCircle([In] double Diameter, [In] double CenterX, [In] double CenterY);
        /// <summary>
        /// OtherBuilder crosses the boundary as an interface pointer, so the call receives the
        /// other builder's COM object rather than a managed copy of its contents.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern void MoveToPathsBuilder([In, MarshalAs(UnmanagedType.Interface)] PathsBuilder OtherBuilder);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PolyLine Create3DPolyline([In] double X, [In] double Y, [In] double Z);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Geo2D Create2DGeometry([In] double X, [In] double Y);
        /// <summary>
        /// Compared with CreateCircle, this takes two more arguments: a CW flag, sent as a COM
        /// boolean by default, and a StartDir value passed as a plain double.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path CreateCircle2([In] double Diameter, [In] double CenterX, [In] double CenterY, [In] bool CW, [In] double StartDir);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path CreateRectangle([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern GeoCad CreateCadGeometry();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
        public virtual extern void Clip([In, MarshalAs(UnmanagedType.Interface)] Path pVal);
    }
}
