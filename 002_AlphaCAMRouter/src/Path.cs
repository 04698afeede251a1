/*
 * Declares the COM interface for a single geometry or tool path, reached as IPath or as the
 * member-less alias Path, which shares its GUID. It bundles several kinds of call: read-only
 * queries (extents, length, element access, type and operation data), in-place edits (move,
 * rotate, mirror, scale, fillet, reverse, layer and drawing changes), calls that return new Path,
 * Paths or Spline objects (copies, offsets, splines), tests against another Path, and machining
 * setup (material, leads, mill data and tool). Several methods return more than one value through
 * out parameters, and MatchGeometry and PointAtDistanceAlongPathL report through their bool result
 * whether those outputs were filled. Every call is forwarded by the runtime to the host, so
 * DispIds and member order are fixed by the host's interface.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Default interface of a geometry or tool path.
    /// </summary>
    [ComImport, Guid("FEF23DAC-5A8D-457A-81AE-267B489FE697"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPath
    {
        /// <summary>
        /// Named attribute of the path, read and written as Attribute(Name); a name never set reads
        /// as null.
        /// </summary>
        [DispId(1)]
        [IndexerName("Attribute")]
        object this[[In, MarshalAs(UnmanagedType.BStr)] string Name] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] [return: MarshalAs(UnmanagedType.Struct)] get; [param: In, MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] set; }
        /// <summary>
        /// Crosses COM as a BSTR in both directions; a null .NET string is sent as a null BSTR.
        /// </summary>
        [DispId(2)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] set; }
        /// <summary>
        /// Color takes and returns the AcamColor enum and can be set. ColorRGB is a read-only uint
        /// with no setter, so a path's color is changed only through Color.
        /// </summary>
        [DispId(3)]
        AlphaCAMRouter.AcamColor Color { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] set; }
        [DispId(4)]
        uint ColorRGB { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
        /// <summary>
        /// Selected is how a path becomes input to MillData's machining calls, which work on the
        /// selected paths and take no path argument. Set it to true before such a call.
        /// </summary>
        [DispId(5)]
        bool Selected { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] set; }
        [DispId(6)]
        bool Visible { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] set; }
        [DispId(7)]
        bool Sheet { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] set; }
        [DispId(8)]
        bool Closed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] get; }
        [DispId(9)]
        bool CW { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)] get; }
        /// <summary>
        /// Length and the four extent values are read-only doubles computed by the host.
        /// GetFeedExtent gives a separate set of four bounds through out parameters.
        /// </summary>
        [DispId(10)]
        double Length { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] get; }
        [DispId(11)]
        double MinXL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] get; }
        [DispId(12)]
        double MinYL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] get; }
        [DispId(13)]
        double MaxXL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] get; }
        [DispId(14)]
        double MaxYL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)] get; }
        [DispId(15)]
        AlphaCAMRouter.AcamPathType PathType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)] get; }
        [DispId(16)]
        AlphaCAMRouter.AcamProcessType ProcessType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(16)] get; }
        /// <summary>
        /// IsToolPath, OpNo and FlagForEditableOp are read-only, as is ProcessType just above,
        /// whereas MillData.ProcessType2 can be set.
        /// </summary>
        [DispId(17)]
        bool IsToolPath { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(17)] get; }
        [DispId(18)]
        int OpNo { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)] get; }
        [DispId(19)]
        int FlagForEditableOp { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19)] get; }
        /// <summary>
        /// Unlike the type and operation data above, ToolInOut and ToolSide can be written.
        /// </summary>
        [DispId(20)]
        AlphaCAMRouter.AcamToolInOut ToolInOut { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)] set; }
        [DispId(21)]
        AlphaCAMRouter.AcamToolSide ToolSide { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)] set; }
        /// <summary>
        /// Indexes run from 1 to Count, so for a path whose GetElemCount returns 3, the valid
        /// Elements indexes are 1, 2 and 3.
        /// </summary>
        [DispId(22)]
        AlphaCAMRouter.Elements Elements { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(23)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Element GetFirstElem();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(24)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Element GetLastElem();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(25)]
        int GetElemCount();
        /// <summary>
        /// Both copy calls return a Path. StoreTemporary takes no argument and returns nothing,
        /// acting on this path.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(26)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path Copy();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(27)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CopyTemporary();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(28)]
        void StoreTemporary();
        /// <summary>
        /// Acts on the host object only. The .NET wrapper around it is not released by this call;
        /// Marshal.ReleaseComObject or garbage collection does that.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(29)]
        void Delete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)]
        void Redraw();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(31)]
        void Reverse();
        /// <summary>
        /// Layer and Target go in as interface pointers; a Layer can be obtained from Layers.Item.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(32)]
        void SetLayer([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Layer Layer);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(33)]
        void MoveToDrawing([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Drawing Target);
        /// <summary>
        /// MoveL, RotateL, MirrorL and ScaleL2 change this path and return nothing. ScaleL2 takes a
        /// separate factor for each axis, so unequal factors give a non-uniform scale.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(34)]
        void MoveL([In] double DX, [In] double DY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(35)]
        void RotateL([In] double Angle, [In] double X, [In] double Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(36)]
        void MirrorL([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(37)]
        void ScaleL2([In] double ScaleX, [In] double ScaleY, [In] double X, [In] double Y);
        /// <summary>
        /// Fillet and ReverseFillet take only a radius, with no corner position, and return
        /// nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(38)]
        void Fillet([In] double Radius);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(39)]
        void ReverseFillet([In] double Radius);
        /// <summary>
        /// The three offset calls differ in their result. Offset and OffsetTemporary return a Paths
        /// collection, OffsetSimple returns a single Path, and only OffsetTemporary takes an
        /// AcamCorners value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(40)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths Offset([In] double Distance, [In] AlphaCAMRouter.AcamToolSide Side);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(41)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path OffsetSimple([In] double Distance, [In] AlphaCAMRouter.AcamToolSide Side);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(42)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths OffsetTemporary([In] double Distance, [In] AlphaCAMRouter.AcamToolSide Side, [In] AlphaCAMRouter.AcamCorners Corners);
        /// <summary>
        /// The returned Spline exposes only SetLayer and Delete.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(43)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Spline CreateSpline([In] double Tolerance);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(44)]
        void TrimWithCuttingGeos([In] double X, [In] double Y);
        /// <summary>
        /// IsSame, TestInsidePath and TestIntersectPath all take the other path as an interface
        /// pointer. TestInsidePath returns an AcamResult enum rather than a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(45)]
        bool IsSame([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path Other);
        /// <summary>
        /// Angle, DX and DY come back only when the result is true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(46)]
        bool MatchGeometry([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path Other, out double Angle, out double DX, out double DY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(47)]
        AlphaCAMRouter.AcamResult TestInsidePath([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path Other);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(48)]
        bool TestIntersectPath([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path Other, [In] double X, [In] double Y);
        /// <summary>
        /// Returns false when Distance lies beyond the path; the outputs are then left unset.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(49)]
        bool PointAtDistanceAlongPathL([In] double Distance, out double X, out double Y, [MarshalAs(UnmanagedType.Interface)] out AlphaCAMRouter.Element Element);
        /// <summary>
        /// C# requires a variable for each of the four out values, even when only one is needed;
        /// the bool result is returned separately.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(50)]
        bool GetFeedExtent(out double MinX, out double MinY, out double MaxX, out double MaxY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(51)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.RectangleProperties GetRectangleProperties();
        /// <summary>
        /// Return this path's machining settings and tool, of the same types that MillStyle.AddOp
        /// accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(52)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.MillData GetMillData();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(53)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.MillTool GetTool();
        /// <summary>
        /// Takes doubles, whereas MillData.MaterialTop is a float.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(54)]
        void SetMaterial([In] double Top, [In] double Bottom);
        /// <summary>
        /// The arguments are positional and not grouped by direction: InAngle sits before the two
        /// flags and OutAngle comes last. A call written as matched In and Out pairs would
        /// therefore put values in the wrong slots. Lengths and angles are float and need casts
        /// from double.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(55)]
        void SetLeadInOutAuto([In] AlphaCAMRouter.AcamLeadType InType, [In] AlphaCAMRouter.AcamLeadType OutType, [In] float InLength, [In] float OutLength, [In] float InAngle, [In] bool InFlag, [In] bool OutFlag, [In] float OutAngle);
        /// <summary>
        /// After the two flags, the manual form takes start and end coordinates, a length and a
        /// scale, all as float. Unlike the auto form, it has no angle parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(56)]
        void SetLeadInOutManual([In] AlphaCAMRouter.AcamLeadType InType, [In] AlphaCAMRouter.AcamLeadType OutType, [In] bool InFlag, [In] bool OutFlag, [In] float StartX, [In] float StartY, [In] float EndX, [In] float EndY, [In] float Length, [In] float Scale);
    }

    /// <summary>
    /// Shares its GUID with IPath and adds nothing. Every Path-returning member in this namespace
    /// uses this type, and a value declared as IPath or as Path refers to the same host interface.
    /// </summary>
    [ComImport, Guid("FEF23DAC-5A8D-457A-81AE-267B489FE697")]
    public interface Path : IPath
    {
    }
}
