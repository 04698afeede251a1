/*
 * Declares the COM interface for reading nest data. Init is restricted and takes a drawing as
 * IDispatch plus a Nesting interface, and Sheets returns the sheet collection.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(4160), Guid("6B205E8C-FD6E-44ED-ABA2-9FD6870B42BB")]
    public interface INestInformation
    {
        [DispId(0x1388), TypeLibFunc((short) 1)]
        void Init([In, MarshalAs(UnmanagedType.IDispatch)] object Drawing, [In, MarshalAs(UnmanagedType.Interface)] Nesting nptr);
        [DispId(0x1389)]
        void Refresh();
        /// <summary>
        /// The sheets of the drawing's nest, in nest order.
        /// </summary>
        [DispId(1)]
        NestSheets Sheets { [return: MarshalAs(UnmanagedType.Interface)] [DispId(1)] get; }
    }
}
