/*
 * Exposes a COM collection of NestExtension objects that C# can walk with foreach or index by
 * integer through the default Item member.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime;
    using System.Runtime.InteropServices;

    [ComImport, DefaultMember("Item"), Guid("7B37B17F-B44C-4625-A435-B137E03E6AAF"), TypeLibType(4160)]
    public interface INestExtensions : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enum id, and the custom marshaler wraps the returned
        /// IEnumVARIANT as a .NET IEnumerator.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0)]
        NestExtension Item([In] int Index);
        [TypeLibFunc((short) 1), DispId(2)]
        void InitRemoved([In] int Data);
    }
}
