/*
 * Exposes a COM collection of NestSheet objects. It supports foreach enumeration, default indexed
 * access through Item, a read-only Count and SaveInfo to a file.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime;
    using System.Runtime.InteropServices;

    [ComImport, DefaultMember("Item"), Guid("D55B5242-FAEA-4704-8C71-0EB0746BC751"), TypeLibType(4160)]
    public interface INestSheets : IEnumerable
    {
        [DispId(-4), TypeLibFunc((short) 1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Index travels as a VARIANT; unlike INestPartInstances.Item, it is not typed as int.
        /// </summary>
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        NestSheet Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [DispId(2)]
        void SaveInfo([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(3), TypeLibFunc((short) 1)]
        void InitRemoved([In] int Data, [In, MarshalAs(UnmanagedType.IDispatch)] object Drawing);
        /// <summary>
        /// Count is read-only, and together with Item it lets callers loop by index instead of with
        /// foreach.
        /// </summary>
        [DispId(1)]
        int Count { [DispId(1)] get; }
    }
}
