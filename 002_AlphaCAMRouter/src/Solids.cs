/*
 * Declares the COM interfaces for 3D solids and surfaces. SolidPart and Surface expose read-only
 * XY extents, copying, an identity test and moving to another drawing, and Surface adds global
 * move, rotate and scale. SolidParts and Surfaces are collections readable by index or by foreach.
 * ISolidPartEx, reached by casting a SolidPart, works without IDispatch and edits the part's point
 * data in place. Its item and point counts tell the caller how large a coordinate buffer to
 * allocate before reading or writing coordinates.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Only XY bounds are exposed; no Z extent appears on this interface.
    /// </summary>
    [ComImport, Guid("15D0629B-E50D-412B-BCDD-40374BB958E6"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface SolidPart
    {
        [DispId(1)]
        double MinX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [DispId(2)]
        double MinY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; }
        [DispId(3)]
        double MaxX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; }
        [DispId(4)]
        double MaxY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
        /// <summary>
        /// Copy returns another SolidPart interface pointer; IsSame compares this part with another
        /// through the host.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.SolidPart Copy();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        bool IsSame([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.SolidPart Other);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void MoveToDrawing([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Drawing Target);
    }

    /// <summary>
    /// Offers both Item (DispId 0, the default member) and foreach; Count bounds the Item index.
    /// </summary>
    [ComImport, Guid("C1CF30E5-7791-4582-A347-B4AD5E33A39F"), DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface SolidParts : IEnumerable
    {
        /// <summary>
        /// DispId -4 and the custom marshaler wrap the host's IEnumVARIANT as an IEnumerator; items
        /// come back as object and are cast to SolidPart.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.SolidPart Item([In] int Index);
    }

    /// <summary>
    /// Point-level editing of a solid part, reached by casting a SolidPart. IUnknown-only, like
    /// IPathEx. GetItemCoords and PutItemCoords take the first element of a caller-sized Double
    /// buffer by reference (3 values per point).
    /// </summary>
    [ComImport, Guid("C346E923-DF66-42E7-AE82-7D850C8697EE"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISolidPartEx
    {
        /// <summary>
        /// With InterfaceIsIUnknown there are no DispIds, and the runtime calls these methods by
        /// vtable slot in declaration order. Inserting, removing or reordering members would send
        /// every later call to the wrong host method. Each method returns void, so a failing
        /// HRESULT surfaces as a COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveForUndo();
        /// <summary>
        /// Counts come back through out ints. The item index is then passed to
        /// GetNumberOfPointsInItem and to the coordinate calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetNumberOfItems(out int Count);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetNumberOfPointsInItem([In] int Item, out int Count);
        /// <summary>
        /// Only a pointer to Coords crosses to the host, which writes three doubles per point from
        /// there. The caller must first get the item's point count, then pass the first element of
        /// an array at least three times that length. For example, if GetNumberOfPointsInItem
        /// returns 4, allocate a double[12] and pass ref buf[0].
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetItemCoords([In] int Item, ref double Coords);
        /// <summary>
        /// Reads the same layout from the buffer, three doubles per point for the item's point
        /// count, so the array must be filled to that length before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PutItemCoords([In] int Item, [In] ref double Coords);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetExtents();
        /// <summary>
        /// Move takes one offset per axis and Rotate takes an angle and two 3D points; SolidPart's
        /// own interface has no transform calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Move([In] double DX, [In] double DY, [In] double DZ);
        /// <summary>
        /// Rotates by Angle about the axis through X1,Y1,Z1 and X2,Y2,Z2.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Rotate([In] double Angle, [In] double X1, [In] double Y1, [In] double Z1, [In] double X2, [In] double Y2, [In] double Z2);
    }

    /// <summary>
    /// Repeats SolidPart's extent, copy, identity and drawing members under the same DispIds 1 to
    /// 7, and adds MoveG, RotateG and ScaleG.
    /// </summary>
    [ComImport, Guid("FEDDB2C1-2C88-4EC3-90B5-3622D08E2499"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Surface
    {
        [DispId(1)]
        double MinX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [DispId(2)]
        double MinY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; }
        [DispId(3)]
        double MaxX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; }
        [DispId(4)]
        double MaxY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Surface Copy();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        bool IsSame([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Surface Other);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void MoveToDrawing([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Drawing Target);
        /// <summary>
        /// All three take full 3D arguments. RotateG gives its axis by two points, as
        /// ISolidPartEx.Rotate does, and ScaleG takes one factor per axis followed by three
        /// coordinates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        void MoveG([In] double DX, [In] double DY, [In] double DZ);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        void RotateG([In] double Angle, [In] double X1, [In] double Y1, [In] double Z1, [In] double X2, [In] double Y2, [In] double Z2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        void ScaleG([In] double ScaleX, [In] double ScaleY, [In] double ScaleZ, [In] double X, [In] double Y, [In] double Z);
    }

    /// <summary>
    /// Has the same shape as SolidParts: enumerable, with Count and a default Item.
    /// </summary>
    [ComImport, Guid("F95EB3F9-1CC2-4BC4-94A8-7C244E2B82EC"), DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Surfaces : IEnumerable
    {
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Surface Item([In] int Index);
    }
}
