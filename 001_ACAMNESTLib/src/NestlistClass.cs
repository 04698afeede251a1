/*
 * Exposes a COM coclass as a .NET class. Constructing it creates the COM object registered under
 * the class's GUID, and the runtime forwards each extern method to that object through the
 * matching interface, so every result, error and side effect comes from the COM side and the class
 * holds no .NET state. Parts are reached through Item, which is the default member, or enumerated
 * through GetEnumerator, so both VB-style indexing and foreach work. Strings cross as BSTRs, and
 * parts and lists cross as COM interface pointers.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so callers reach the members
    /// through the implemented interfaces. TypeLibType(2) marks the type as creatable.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    [Guid("A027C40B-1156-4F95-B126-455E37FEA178")]
    [DefaultMember("Item")]
    [ComImport]
    public class NestlistClass : INestList, Nestlist, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enum slot. The custom marshaler wraps the returned COM
        /// IEnumVARIANT as an IEnumerator, and TypeLibFunc(1) marks the member as restricted.
        /// </summary>
        [TypeLibFunc(1)]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 makes Item the default value member. The index is a plain int, and the part
        /// comes back as a COM interface pointer.
        /// </summary>
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern NestPart Item([In] int Index);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void Load([In] [MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void SaveAs([In] [MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Save();

        /// <summary>
        /// Paths is marshaled as IDispatch, so it must be a COM-visible object that exposes that
        /// interface. The new part is returned.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern NestPart Add([In] [MarshalAs(UnmanagedType.IDispatch)] object Paths);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(22)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern NestPart AddFile([In] [MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(24)]
        public virtual extern void DeletePart([In] [MarshalAs(UnmanagedType.Interface)] NestPart Part);
        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OrderParts();

        [DispId(26)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern Nestlist CopyTemporary();
        /// <summary>
        /// TypeLibFunc(64) flags this member as hidden in the type library. Both the extension name
        /// and the config text are passed as BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [DispId(30)]
        public virtual extern void SetExtensionConfig([In] [MarshalAs(UnmanagedType.BStr)] string ExtensionName, [In][MarshalAs(UnmanagedType.BStr)] string ConfigString);

        [DispId(31)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string GetExtensionConfig([In] [MarshalAs(UnmanagedType.BStr)] string ExtensionName);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern void ConfigureExtensions();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(33)]
        public virtual extern void UpdateOrder();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(38)]
        public virtual extern void StoreTemporary();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(42)]
        public virtual extern NestPart AddCopy([In][MarshalAs(UnmanagedType.Interface)] NestPart Part);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(43)]
        public virtual extern void CopyParamsFrom([In][MarshalAs(UnmanagedType.Interface)] Nestlist OtherList);

        /// <summary>
        /// This member is also flagged hidden by TypeLibFunc(64).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [DispId(45)]
        public virtual extern void FreeExtensions();

        [DispId(54)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SaveConfigAsDefault();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(59)]
        public virtual extern void LoadSettings([In] [MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(60)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SaveSettings([In] [MarshalAs(UnmanagedType.BStr)] string FileName);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(65)]
        public virtual extern void SetSheetAlignment([In] NestSheetAlignment SheetAlignment, [In] double ZLevel);
        /// <summary>
        /// Mirrors SetSheetAlignment: the alignment comes back through the out parameter, and a
        /// double comes back as the return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(66)]
        public virtual extern double GetSheetAlignment(out NestSheetAlignment SheetAlignment);

        /// <summary>
        /// Options crosses as a plain int next to the BSTR file name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(69)]
        public virtual extern void SaveAsEx([In] [MarshalAs(UnmanagedType.BStr)] string FileName, [In] int Options);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(79)]
        public virtual extern void SaveEx([In] int Options);
    }
}
