/*
 * Exposes a COM collection of NestPartInstance objects, indexed by integer through the default
 * Item member and enumerable with foreach.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime;
    using System.Runtime.InteropServices;

    [ComImport, DefaultMember("Item"), Guid("8B25EDA4-0887-4EA2-A9B6-D78ABCDDC8D9"), TypeLibType(4160)]
    public interface INestPartInstances : IEnumerable
    {
        /// <summary>
        /// DispId -4 together with EnumeratorToEnumVariantMarshaler turns the COM IEnumVARIANT into
        /// a .NET IEnumerator.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0)]
        NestPartInstance Item([In] int Index);
        /// <summary>
        /// A restricted member that takes a sheet number and a part name along with the drawing.
        /// </summary>
        [TypeLibFunc((short) 1), DispId(2)]
        void InitRemoved([In] int Data, [In] int SheetNum, [In, MarshalAs(UnmanagedType.BStr)] string PartName, [In, MarshalAs(UnmanagedType.IDispatch)] object Drawing);
    }
}
