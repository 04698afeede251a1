/*
 * Wraps a creatable COM list of nest sheets. Sheets are indexed by int through the default Item
 * member and can be enumerated with foreach through the new-enum marshaler. A sheet is removed
 * either by passing its interface to DeleteSheet or by passing its int position to
 * DeleteSheetByIndex. Every call runs on the COM object.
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
    [Guid("426370B5-A456-4270-BB81-725FAB9884C7")]
    [DefaultMember("Item")]
    [ComImport]
    public class SheetListClass : ISheetList, SheetList, IEnumerable
    {
        [DispId(-4)]
        [TypeLibFunc(1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0)]
        public virtual extern NestSheet Item([In] int Index);

        /// <summary>
        /// Path is marshaled as IDispatch, so it must expose that interface. The created sheet is
        /// returned.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern NestSheet Add([In] [MarshalAs(UnmanagedType.IDispatch)] object Path);
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DeleteSheet([In] [MarshalAs(UnmanagedType.Interface)] NestSheet Sheet);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void DeleteSheetByIndex([In] int SheetIndex);
    }
}
