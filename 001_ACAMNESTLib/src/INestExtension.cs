/*
 * Declares a COM dual interface through which managed code queries and drives a nesting extension.
 * It reads the text, enabled flag and short state for an integer Id, and sets configuration
 * strings on a nest list or on one part.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// TypeLibType 4160 sets the dual and dispatchable flags, so callers can reach each member
    /// through the vtable or through IDispatch using the DispIds below.
    /// </summary>
    [ComImport, Guid("6EC96D6F-3CA5-4B12-A9A0-3BE960F94DB0"), TypeLibType(4160)]
    public interface INestExtension
    {
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(5)]
        string GetText([In] int Id);
        [DispId(6)]
        bool GetEnabled([In] int Id);
        [DispId(7)]
        short GetState([In] int Id);
        [DispId(8)]
        void SetState([In] int Id, [In] short State);
        /// <summary>
        /// TypeLibFunc 1 marks this member restricted, which hides it from scripting clients.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(9)]
        void InitRemoved([In] int Handler);
        [DispId(12)]
        void SetListConfig([In, MarshalAs(UnmanagedType.Interface)] Nestlist Nestlist, [In, MarshalAs(UnmanagedType.BStr)] string ConfigString);
        [DispId(13)]
        void SetPartConfig([In, MarshalAs(UnmanagedType.Interface)] NestPart Part, [In, MarshalAs(UnmanagedType.BStr)] string ConfigString);
        /// <summary>
        /// Flag 64 marks this and the next two members hidden in the type library; they can still
        /// be called.
        /// </summary>
        [DispId(14), TypeLibFunc((short) 64)]
        void FreeListConfig();
        [TypeLibFunc((short) 64), DispId(15)]
        bool HasUserConfig();
        [DispId(0x10), TypeLibFunc((short) 64)]
        void ShowUserConfigDialog();
    }
}
