/*
 * Declares COM interop interfaces through which managed code reads and changes workpieces and work
 * planes held by a COM server. The runtime implements every member, so each call goes through to
 * the COM object, keyed by these GUIDs and dispatch ids. The collections can be walked with
 * foreach or read by index.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID and dispatch ids must match the server's type library, because each call is routed
    /// by them and not by member order or name.
    /// </summary>
    [ComImport, Guid("D3DEC49F-2D0C-4031-89BD-A906AA0280F6"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IWorkpiece
    {
        /// <summary>
        /// MinX, MinY, MaxX and MaxY are read-only, so the bounds can only be read through this
        /// interface.
        /// </summary>
        [DispId(1)]
        double MinX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [DispId(2)]
        double MinY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; }
        [DispId(3)]
        double MaxX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; }
        [DispId(4)]
        double MaxY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
        [DispId(32)]
        AlphaCAMRouter.SolidPart GeometrySolidPart { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(32)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Returns the three coordinates through out parameters, so the caller supplies variables
        /// and gets no return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(35)]
        void GetReferencePoint(out double X, out double Y, out double Z);
        /// <summary>
        /// The setter that pairs with GetReferencePoint takes the same three coordinates as inputs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(36)]
        void SetReferencePoint([In] double X, [In] double Y, [In] double Z);
    }

    /// <summary>
    /// Shares the GUID of IWorkpiece. The CoClass attribute lets code write new Workpiece(), which
    /// creates a WorkpieceClass.
    /// </summary>
    [ComImport, Guid("D3DEC49F-2D0C-4031-89BD-A906AA0280F6"), CoClass(typeof(WorkpieceClass))]
    public interface Workpiece : IWorkpiece
    {
    }

    /// <summary>
    /// DefaultMember("Item") makes Item the default member for late-bound callers, matching its
    /// dispatch id of 0.
    /// </summary>
    [ComImport, Guid("588B7487-D2AC-400F-9EC3-89991E2C4808"), DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IWorkpieces : IEnumerable
    {
        /// <summary>
        /// Dispatch id -4 is the COM new-enumerator slot. The custom marshaler turns the returned
        /// IEnumVARIANT into an IEnumerator, which is what makes foreach work.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        /// <summary>
        /// Takes an integer index. This code does not show whether it counts from zero or one, or
        /// how a bad index fails.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Workpiece Item([In] int Index);
    }

    [ComImport, Guid("588B7487-D2AC-400F-9EC3-89991E2C4808"), CoClass(typeof(WorkpiecesClass))]
    public interface Workpieces : IWorkpieces
    {
    }

    [ComImport, Guid("78DC8D32-C6EE-4F5D-AA65-5A09A1334DE7"), DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IWorkPlanes : IEnumerable
    {
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Unlike the workpiece collection, the index is an object marshaled as a VARIANT, so the
        /// type passed is left to the server to interpret.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.WorkPlane Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void DeleteEmpty();
        /// <summary>
        /// Takes a Paths collection from the same server as input.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void Order([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Paths Paths);
    }

    [ComImport, Guid("78DC8D32-C6EE-4F5D-AA65-5A09A1334DE7"), CoClass(typeof(WorkPlanesClass))]
    public interface WorkPlanes : IWorkPlanes
    {
    }

    /// <summary>
    /// Declares no members, so a WorkPlane can only be held and passed back to the server.
    /// </summary>
    [ComImport, Guid("C42314F1-A8F2-4F9C-8F9C-0DB36AE745F8"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface WorkPlane
    {
    }
}
