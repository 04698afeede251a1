/*
 * Wraps a COM sheet database whose default member is named Materials. Lookups come in two forms:
 * by name, passed as a BSTR, and by integer database ID. They return materials, thicknesses or
 * sheets as COM interfaces. Every call is forwarded to the COM object, and the class keeps no
 * state of its own.
 */
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("1C2252AB-0AED-4650-A92C-F5354919A8AE")]
    [DefaultMember("Materials")]
    [ComImport]
    public class SheetDatabaseClass : ISheetDatabase, SheetDatabase
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DatabaseMaterial AddMaterial([In] [MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DatabaseMaterial FindMaterial([In] [MarshalAs(UnmanagedType.BStr)] string Name);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DatabaseSheets CreateSheetCollection();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DatabaseSheet FindSheet([In] [MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DatabaseMaterial FindMaterialByDatabaseID([In] int Id);

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DatabaseThickness FindThicknessByDatabaseID([In] int Id);

        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DatabaseSheet FindSheetByDatabaseID([In] int Id);
        /// <summary>
        /// Unlike the Save methods on the list classes, this Save returns an int, so the COM side
        /// hands back a value that the caller can check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern int Save();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void CreateOffcuts();

        /// <summary>
        /// Both arguments are marshaled as IDispatch, so each must be a COM object that exposes
        /// that interface. The resulting string comes back as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string SaveOffcutToDatabase([In] [MarshalAs(UnmanagedType.IDispatch)] object i_sheet, [In] [MarshalAs(UnmanagedType.IDispatch)] object i_drw);
    }
}
