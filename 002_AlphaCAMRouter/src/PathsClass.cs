/*
 * Declares a COM-imported collection of Path objects whose members are extern calls forwarded by
 * the runtime to the native object, with Item as the default member and enumeration bridged so
 * that foreach can walk it. Indexed access, counting, adding and removing paths, moving, skewing,
 * setting Z levels and measuring extents are all single calls that pass values by value or through
 * out parameters. The interactive drag methods send a BSTR prompt and a base point, then return an
 * int and report the new position or angle only through out parameters. Methods that return Paths
 * hand back another COM collection of the same type, so their results can be passed straight into
 * further calls or into Append.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// DefaultMember("Item") marks Item as the default member for late-bound and VB-style callers,
    /// matching the DispId 0 that Item carries.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComImport, DefaultMember("Item"), Guid("AFA20681-8305-11D2-98D1-00104B4AF281")]
    public class PathsClass : IPaths, Paths, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enum identifier. The custom marshaler wraps the native
        /// IEnumVARIANT in a managed IEnumerator, which is what lets foreach iterate the
        /// collection, and TypeLibFunc value 1 marks the member as restricted so that scripting
        /// tools hide it.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 is the default-value identifier, so late-bound callers can index the collection
        /// without naming Item; the valid range and base of Index are decided by the native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path Item([In] int Index);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        public virtual extern void Add([In, MarshalAs(UnmanagedType.Interface)] Path Path);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        public virtual extern void MoveL([In] double X, [In] double Y);
        /// <summary>
        /// The prompt is marshaled as a BSTR and Events as an interface pointer; the new position
        /// comes back only through XNew and YNew, alongside the int result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        public virtual extern int DragMove([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, [In] int Flags, [In, MarshalAs(UnmanagedType.Interface)] IDragEvents Events, out double XNew, out double YNew);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        public virtual extern int DragRotate([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, out double Angle);
        /// <summary>
        /// The bounds come back as four separate out doubles rather than as a struct; GetExtentXYG
        /// and GetFeedExtentXYG use this same four-value signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern void GetExtentL(out double MinX, out double MinY, out double MaxX, out double MaxY);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        public virtual extern short Redraw();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        public virtual extern void Remove([In, MarshalAs(UnmanagedType.Interface)] Path Path);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Paths Duplicate();
        /// <summary>
        /// DragRotate2 and DragRotate3 have identical signatures and differ only in DispId (11 and
        /// 0x17, which is 23), so the dispatch number alone selects which native routine runs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        public virtual extern int DragRotate2([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, [In, MarshalAs(UnmanagedType.Interface)] IDragEvents Events, out double Angle);
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void JoinGeosQuick([In] double Tolerance);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Paths BreakPath([In, MarshalAs(UnmanagedType.Interface)] Path Path);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        public virtual extern void Delete();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(15)]
        public virtual extern void GetExtentXYG(out double MinX, out double MinY, out double MaxX, out double MaxY);
        /// <summary>
        /// From here on the dispatch identifiers mix hex and decimal: for example, 0x10 is 16, 0x11
        /// is 17, 0x13 is 19, and 20 is written in decimal between 0x13 and 0x15.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Paths GetSawNestPaths();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Paths GetSawPlacePaths();
        /// <summary>
        /// Paths is sent as an interface pointer and First and Last as plain ints by value; any
        /// check on their range is left to the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13)]
        public virtual extern void Append([In, MarshalAs(UnmanagedType.Interface)] Paths Paths, [In] int First, [In] int Last);
        /// <summary>
        /// FileName crosses as a BSTR, and the int result is handed back to the caller unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(20)]
        public virtual extern int RunQuery([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15)]
        public virtual extern int DragMove2([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, out double XNew, out double YNew);
        [DispId(0x16), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Path Create2DConvexHull([In] double Tolerance);
        [DispId(0x17), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int DragRotate3([In, MarshalAs(UnmanagedType.BStr)] string Prompt, [In] double XBase, [In] double YBase, [In, MarshalAs(UnmanagedType.Interface)] IDragEvents Events, out double Angle);
        [DispId(0x18), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Skew([In] AcamSkewCorner Corner, [In] double TargetX, [In] double TargetY);
        [DispId(0x19), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Paths GetSawNestPaths2([In] double MaterialTop);
        [DispId(0x1a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Paths GetSawPlacePaths2([In] double MaterialTop);
        [DispId(0x1b), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetFeedExtentXYG(out double MinX, out double MinY, out double MaxX, out double MaxY);
        [DispId(0x1c), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetZLevels([In] double ZBottom, [In] double ZTop);
        /// <summary>
        /// Deselect crosses as a COM boolean. ExtractSelected takes the same flag but returns a
        /// Paths collection instead of void.
        /// </summary>
        [DispId(0x1d), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RemoveSelected([In] bool Deselect);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(30)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Paths ExtractSelected([In] bool Deselect);
        /// <summary>
        /// Count is read-only, and the DispId 0x1f (31) appears on both the property and its extern
        /// getter, because the getter is the member the runtime binds.
        /// </summary>
        [DispId(0x1f)]
        public virtual extern int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1f)] get; }
    }
}
