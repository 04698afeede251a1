/*
 * Wraps a creatable COM sheet-element coclass and forwards both extern calls straight to the COM
 * object. TypeLibFunc(1) marks both calls as restricted in the type library.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    [Guid("308D5B14-E22B-4963-8814-F665C10E9A13")]
    [ComImport]
    public class SheetDBElemClass : ISheetDBElem, SheetDBElem
    {
        [TypeLibFunc(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern void Init([In] [MarshalAs(UnmanagedType.BStr)] string Config);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        [TypeLibFunc(1)]
        public virtual extern void SetValsRemoved([In] int Data);
    }
}
