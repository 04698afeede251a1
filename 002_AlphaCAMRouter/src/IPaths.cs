/*
 * Describes a dual COM collection of Path objects. Calls can bind early through the vtable or late
 * through IDispatch using the DispIds given. Enumeration, Item and Count give read access. Other
 * members add, remove, move, drag, skew, join or query the set, and several return a Paths or Path
 * interface pointer. Every member is runtime-implemented, so each call crosses into the COM object
 * behind the interface.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DefaultMember("Item") pairs with Item's DispId 0, so late-bound callers can index the
    /// collection without naming Item. For early binding, member order sets the vtable slots after
    /// IDispatch, so inserting or reordering members shifts every later call.
    /// </summary>
    [ComImport, Guid("AFA20680-8305-11D2-98D1-00104B4AF281"), DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPaths : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enum id. The custom marshaler wraps the IEnumVARIANT the
        /// object returns as an IEnumerator. The new modifier makes foreach over an IPaths variable
        /// pick this COM-backed method rather than the one inherited from IEnumerable.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Index is a plain int handed straight to the COM object, so its base and what an
        /// out-of-range value does are decided there.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path Item([In] int Index);
        /// <summary>
        /// Path and Paths arguments are marshaled as COM interface pointers
        /// (UnmanagedType.Interface), so callers must pass objects that implement the matching COM
        /// interface.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Add([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path Path);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void MoveL([In] double X, [In] double Y);
        /// <summary>
        /// Prompt goes across as a BSTR. XNew and YNew are out parameters, so the callee supplies
        /// their values. The int return is passed back unchanged, and its meaning lies with the COM
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        int DragMove([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, [In] int Flags, [MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.IDragEvents Events, out double XNew, out double YNew);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        int DragRotate([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, out double Angle);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void GetExtentL(out double MinX, out double MinY, out double MaxX, out double MaxY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        short Redraw();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        void Remove([In, MarshalAs(UnmanagedType.Interface)] AlphaCAMRouter.Path Path);
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths Duplicate();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
        int DragRotate2([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, [MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.IDragEvents Events, out double Angle);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)]
        void JoinGeosQuick([In] double Tolerance);
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths BreakPath([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path Path);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)]
        void Delete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
        void GetExtentXYG(out double MinX, out double MinY, out double MaxX, out double MaxY);
        /// <summary>
        /// DispIds here mix decimal and hex. 0x10 is 16, so GetSawNestPaths sits between
        /// GetExtentXYG at 15 and GetSawPlacePaths at 17 without a clash. Likewise 0x13 is 19, just
        /// before RunQuery at 20.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x10)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths GetSawNestPaths();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths GetSawPlacePaths();
        /// <summary>
        /// First and Last are plain ints passed unchanged, so their base and whether Last is
        /// inclusive are set by the implementation.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13)]
        void Append([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Paths Paths, [In] int First, [In] int Last);
        [DispId(20), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RunQuery([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int DragMove2([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, out double XNew, out double YNew);
        [DispId(22), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path Create2DConvexHull([In] double Tolerance);
        [DispId(0x17), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int DragRotate3([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, [MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.IDragEvents Events, out double Angle);
        /// <summary>
        /// Corner is an enum and goes across as its underlying integer value, so its members must
        /// keep the values the native side expects.
        /// </summary>
        [DispId(0x18), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Skew([In] AlphaCAMRouter.AcamSkewCorner Corner, [In] double TargetX, [In] double TargetY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths GetSawNestPaths2([In] double MaterialTop);
        [DispId(0x1a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths GetSawPlacePaths2([In] double MaterialTop);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b)]
        void GetFeedExtentXYG(out double MinX, out double MinY, out double MaxX, out double MaxY);
        [DispId(0x1c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetZLevels([In] double ZBottom, [In] double ZTop);
        /// <summary>
        /// The Deselect flags follow the default COM bool marshaling for interface methods.
        /// ExtractSelected also returns the extracted set as a Paths interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1d)]
        void RemoveSelected([In] bool Deselect);
        [DispId(30), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths ExtractSelected([In] bool Deselect);
        /// <summary>
        /// Only a getter is declared, so Count is read-only. DispId 31 (0x1f) is on both the
        /// property and its getter, so late-bound and early-bound reads reach the same member.
        /// </summary>
        [DispId(0x1f)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1f)] get; }
    }
}
