/*
 * Exposes a COM collection of NestPart objects that can be enumerated, indexed through Item and
 * written out with SaveInfo.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime;
    using System.Runtime.InteropServices;

    [ComImport, DefaultMember("Item"), Guid("5FFBEE0B-0A71-4255-BEBB-99F138EEFC4D"), TypeLibType(4160)]
    public interface INestParts : IEnumerable
    {
        /// <summary>
        /// Bound to the new-enum DispId -4 so that foreach works.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Index is marshalled as a VARIANT, so callers may pass any boxed value and the COM side
        /// decides which kinds it accepts.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0)]
        NestPart Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [DispId(2)]
        void SaveInfo([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [TypeLibFunc((short) 1), DispId(3)]
        void InitRemoved([In] int Data, [In, MarshalAs(UnmanagedType.IDispatch)] object Drawing);
    }
}
