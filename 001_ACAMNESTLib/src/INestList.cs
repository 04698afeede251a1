/*
 * Declares the COM dual interface for a nest list, a collection of NestPart items that can also be
 * edited and stored. Parts are added through Add, which takes path objects as IDispatch, or
 * through AddFile or AddCopy, and are removed with DeletePart. Load, Save, SaveAs and their Ex
 * variants move the list to and from files, while LoadSettings and SaveSettings handle settings
 * files. Configuration strings for extensions are set and read by extension name.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime;
    using System.Runtime.InteropServices;

    [ComImport, DefaultMember("Item"), Guid("32E79675-9214-4CCF-BC22-68AB6B9574A0"), TypeLibType(4160)]
    public interface INestList : IEnumerable
    {
        /// <summary>
        /// Bound to DispId -4, so a foreach over the list walks its parts through the COM
        /// enumerator.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 makes Item the default member, which matches the DefaultMember attribute, so
        /// the list can be indexed directly.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0)]
        NestPart Item([In] int Index);
        [DispId(4)]
        void Load([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(5)]
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(6)]
        void Save();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(8)]
        NestPart Add([In, MarshalAs(UnmanagedType.IDispatch)] object Paths);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x16)]
        NestPart AddFile([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x18)]
        void DeletePart([In, MarshalAs(UnmanagedType.Interface)] NestPart Part);
        [DispId(0x19)]
        void OrderParts();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a)]
        Nestlist CopyTemporary();
        /// <summary>
        /// Hidden in the type library by flag 64 but still callable; GetExtensionConfig below takes
        /// the same ExtensionName key.
        /// </summary>
        [DispId(0x1e), TypeLibFunc((short) 64)]
        void SetExtensionConfig([In, MarshalAs(UnmanagedType.BStr)] string ExtensionName, [In, MarshalAs(UnmanagedType.BStr)] string ConfigString);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x1f)]
        string GetExtensionConfig([In, MarshalAs(UnmanagedType.BStr)] string ExtensionName);
        [DispId(0x20)]
        void ConfigureExtensions();
        [DispId(0x21)]
        void UpdateOrder();
        [DispId(0x26)]
        void StoreTemporary();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x2a)]
        NestPart AddCopy([In, MarshalAs(UnmanagedType.Interface)] NestPart Part);
        [DispId(0x2b)]
        void CopyParamsFrom([In, MarshalAs(UnmanagedType.Interface)] Nestlist OtherList);
        [DispId(0x2d), TypeLibFunc((short) 64)]
        void FreeExtensions();
        [DispId(0x36)]
        void SaveConfigAsDefault();
        [DispId(0x3b)]
        void LoadSettings([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(60)]
        void SaveSettings([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x41)]
        void SetSheetAlignment([In] NestSheetAlignment SheetAlignment, [In] double ZLevel);
        /// <summary>
        /// Mirrors SetSheetAlignment: the alignment comes back through the out parameter and a
        /// double comes back as the return value.
        /// </summary>
        [DispId(0x42)]
        double GetSheetAlignment(out NestSheetAlignment SheetAlignment);
        [DispId(0x45)]
        void SaveAsEx([In, MarshalAs(UnmanagedType.BStr)] string FileName, [In] int Options);
        [DispId(0x4f)]
        void SaveEx([In] int Options);
    }
}
