/*
 * Declares the COM interface for one instance of a part. Its only unrestricted call writes a
 * preview image of Width by Height to FileName, with Flags passed through as an int.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(4160), Guid("972F8639-17D0-4413-A31B-E0F509880998")]
    public interface INestPartInstance
    {
        [DispId(5), TypeLibFunc((short) 1)]
        void InitRemoved([In] int Data, [In] int Index, [In] int SheetNum, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.IDispatch)] object Drawing);
        [DispId(8)]
        void SavePreviewImage([In, MarshalAs(UnmanagedType.BStr)] string FileName, [In] int Width, [In] int Height, [In] int Flags);
    }
}
