/*
 * Wraps a creatable COM collection of sheet elements and forwards every member to the COM object.
 * Items are reached through the default Item member, or enumerated with foreach through the
 * new-enum marshaler. Item, Delete and InsertSheet take their index as a VARIANT rather than an
 * int. NewSheet returns the same element type that AddSheet accepts.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    [Guid("0D12AADE-D65D-47B4-B924-FC1099CF9207")]
    [DefaultMember("Item")]
    [ComImport]
    public class SheetDBaseClass : ISheetDBase, SheetDBase, IEnumerable
    {
        [DispId(-4)]
        [TypeLibFunc(1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();

        /// <summary>
        /// The index is marshaled as a VARIANT (UnmanagedType.Struct on object), so the boxed
        /// value's type travels with it. For example, a boxed 3 crosses as a VT_I4 variant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern SheetDBElem Item([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void FromDisk();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void ToDisk();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void AddSheet([In] [MarshalAs(UnmanagedType.Interface)] SheetDBElem Sheet);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void Delete([In] [MarshalAs(UnmanagedType.Struct)] object Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void Update();

        [DispId(8)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern SheetDBElem NewSheet();
        /// <summary>
        /// Modified is marshaled back from the COM call through the out parameter instead of a
        /// return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void Refresh(out bool Modified);

        /// <summary>
        /// Unlike NewSheet, this returns a late-bound IDispatch object. Callers must cast it or use
        /// dynamic to reach its members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object InsertSheet([In][MarshalAs(UnmanagedType.Struct)] object Index);

        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UpdateFromScreen();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void CreateOffcuts();

        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UseOffcuts();
    }
}
