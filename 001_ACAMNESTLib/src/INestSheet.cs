/*
 * Declares the COM interface for one sheet of a nest. The sheet can be placed in the drawing at x
 * and y, compared with another sheet and saved as a preview image, and it reports its Name and
 * Path.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("393B862B-F535-4010-B5EF-1D1482809F2A"), TypeLibType(4160)]
    public interface INestSheet
    {
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(12)]
        object PlaceSheet([In] ref double x, [In] ref double y);
        /// <summary>
        /// Restricted by TypeLibFunc 1, so scripting clients do not see it.
        /// </summary>
        [DispId(15), TypeLibFunc((short) 1)]
        void InfoInitRemoved([In] int Info, [In] int Index, [In, MarshalAs(UnmanagedType.IDispatch)] object Drawing);
        [DispId(0x10)]
        short IsSame([In, MarshalAs(UnmanagedType.Interface)] NestSheet Sheet);
        /// <summary>
        /// GetRealPaths returns path data as IDispatch, and NotifyComplete takes path data in the
        /// same form.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(0x11)]
        object GetRealPaths();
        [DispId(0x12)]
        void NotifyComplete([In, MarshalAs(UnmanagedType.IDispatch)] object pPaths);
        [DispId(20)]
        void SavePreviewImage([In, MarshalAs(UnmanagedType.BStr)] string FileName, [In] int Width, [In] int Height, [In] int Flags);
        /// <summary>
        /// Name has a getter only and is marshalled as a BSTR.
        /// </summary>
        [DispId(1)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] [DispId(1)] get; }
        /// <summary>
        /// The sheet's outline in the drawing, a path of the application crossing as IDispatch.
        /// </summary>
        [DispId(2)]
        object Path { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(2)] get; }
    }
}
