/*
 * Declares the COM interfaces for building and reading 2D geometry. A builder (IGeo2D, also
 * reachable as Geo2D) takes segment calls and hands back a Path. The line and arc pieces of that
 * Path are read through Elements and Element, and its bounding values through RectangleProperties.
 * Every member is marked MethodImpl Runtime and InternalCall, so none has a managed body and the
 * runtime's COM interop forwards each call to the host object. Because these interfaces default to
 * dual and are called by vtable slot, member order and DispId values must match the host's
 * interface and must not be rearranged.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Builder of a 2D geometry, started at a point by Drawing.Create2DGeometry.
    /// </summary>
    [ComImport, Guid("1CDBFF01-6409-449D-9FE8-186856693F58"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IGeo2D
    {
        /// <summary>
        /// Segment calls such as this one must come before Finish or CloseAndFinishLine, which are
        /// the only members here that return the built geometry, as a Path.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void AddLine([In] double X, [In] double Y);
        /// <summary>
        /// Arc through the point X1,Y1 ending at X2,Y2, continuing from the current point.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void AddArc2Point([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        /// <summary>
        /// The result comes back as a Path interface pointer, so it can go straight into IPath
        /// members such as Elements or GetRectangleProperties.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path Finish();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CloseAndFinishLine();
    }

    /// <summary>
    /// Shares its GUID with IGeo2D and adds no members. A cast of a COM object to Geo2D therefore
    /// asks the host for the same interface as IGeo2D, and code can use either name.
    /// </summary>
    [ComImport, Guid("1CDBFF01-6409-449D-9FE8-186856693F58")]
    public interface Geo2D : IGeo2D
    {
    }

    /// <summary>
    /// CAD geometry builder handed out by PathsBuilder.CreateCadGeometry.
    /// </summary>
    [ComImport, Guid("E79468EF-3D53-4D66-A7C3-0012DF807030"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface GeoCad
    {
    }

    /// <summary>
    /// Made by IPath.CreateSpline. Through this interface a spline can only be moved to a layer or
    /// deleted; it exposes no geometry to read.
    /// </summary>
    [ComImport, Guid("E076C1EE-41C0-4C7D-A254-951F221B0A5A"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Spline
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void SetLayer([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Layer Layer);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void Delete();
    }

    /// <summary>
    /// One line or arc of a path.
    /// </summary>
    [ComImport, Guid("CFFBBE9C-1A17-4591-BA40-41439662B68F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Element
    {
        /// <summary>
        /// All four coordinates are get-only; this interface offers no way to edit or remove an
        /// element.
        /// </summary>
        [DispId(1)]
        double StartXL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [DispId(2)]
        double StartYL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; }
        [DispId(3)]
        double EndXL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; }
        [DispId(4)]
        double EndYL { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
    }

    [ComImport, Guid("43FBEFA2-44FF-43C1-A293-BCBEC664A5AF"), DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Elements
    {
        /// <summary>
        /// Count is the upper bound for Item, and with Count 0 there is no valid index; for Count 3
        /// the valid indexes are 1, 2 and 3. Item has DispId 0 and the type is marked
        /// DefaultMember("Item"), so late-bound callers can index the collection without naming
        /// Item.
        /// </summary>
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        /// <summary>
        /// Index runs from 1 to Count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Element Item([In] int Index);
    }

    /// <summary>
    /// Returned by IPath.GetRectangleProperties; all six values are read-only doubles supplied by
    /// the host.
    /// </summary>
    [ComImport, Guid("8821CAF5-6FBB-47E2-8087-20D9C06A28FD"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface RectangleProperties
    {
        [DispId(1)]
        double Left { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [DispId(2)]
        double Right { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; }
        [DispId(3)]
        double Top { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; }
        [DispId(4)]
        double Bottom { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
        [DispId(5)]
        double Width { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] get; }
        [DispId(6)]
        double Height { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] get; }
    }
}
