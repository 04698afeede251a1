/*
 * Declares the COM interfaces for machining. MillData holds cut settings and runs the machining
 * calls that turn selected paths into tool paths. MillData, MillTool and LeadData are passed
 * together to MillStyle.AddOp to build a style, which SaveAs writes to a file. Operations,
 * Operation, SubOperations and SubOperation expose the resulting tree of operations, whose steps
 * carry tool paths. The settings on MillData must be assigned before one of its machining calls,
 * since those calls take no arguments.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Machining settings made by App.CreateMillData.
    /// </summary>
    [ComImport, Guid("E3E2FF1F-0DEC-4A84-A2E2-17D182D6B9C9"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface MillData
    {
        /// <summary>
        /// The level, depth, feed and tolerance values here are float (single precision), unlike
        /// the double coordinates on Path. C# needs an explicit cast when assigning a double, and
        /// digits beyond about seven significant figures are lost; for example, 12.3456789 is
        /// stored as about 12.34568.
        /// </summary>
        [DispId(1)]
        float SafeRapidLevel { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] set; }
        [DispId(2)]
        float RapidDownTo { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] set; }
        [DispId(3)]
        float MaterialTop { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] set; }
        [DispId(4)]
        float FinalDepth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] set; }
        [DispId(5)]
        float CutFeed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] set; }
        [DispId(6)]
        float Stock { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] set; }
        [DispId(7)]
        float ChordError { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] set; }
        /// <summary>
        /// Passed to the host as given; this property applies no range check.
        /// </summary>
        [DispId(8)]
        int NumberOfCuts { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] set; }
        /// <summary>
        /// These enum-typed settings cross COM as their underlying integer values, so an int cast
        /// to the enum that matches no named member still reaches the host unchanged.
        /// </summary>
        [DispId(9)]
        AlphaCAMRouter.AcamCorners XYCorners { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)] set; }
        [DispId(10)]
        AlphaCAMRouter.AcamToolSide PolylineToolSide { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] set; }
        [DispId(11)]
        AlphaCAMRouter.AcamProcessType ProcessType2 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] set; }
        [DispId(12)]
        AlphaCAMRouter.AcamDrillType DrillType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] set; }
        /// <summary>
        /// A bool on a COM interface is marshaled by default as VARIANT_BOOL, which the host sees
        /// as -1 for true and 0 for false.
        /// </summary>
        [DispId(13)]
        bool RoughFinishUsePreviousMachining { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] set; }
        /// <summary>
        /// Each machining call works on the selected paths with the current tool and returns the tool paths made.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths RoughFinish();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths Pocket();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(16)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths Engrave();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths CutPolylines();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths DrillTap();
    }

    /// <summary>
    /// Only the read-only Diameter is exposed here, so a tool is obtained from the host, for
    /// example through IPath.GetTool, rather than configured through this interface.
    /// </summary>
    [ComImport, Guid("841BEC24-4489-4F3A-BB89-1699FC05ECEA"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface MillTool
    {
        [DispId(1)]
        double Diameter { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
    }

    [ComImport, Guid("A4BF0ADC-67CE-461F-B1FE-D3E400A2EA11"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface MillStyle
    {
        /// <summary>
        /// The three settings objects go in as interface pointers in the fixed order MillData,
        /// MillTool, LeadData. Operations are added one AddOp call at a time before SaveAs writes
        /// the style; FileName is marshaled as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void AddOp([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.MillData MillData, [MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.MillTool MillTool, [MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.LeadData LeadData);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)] string FileName);
    }

    /// <summary>
    /// Lead settings made by App.CreateLeadData and passed to MillStyle.AddOp.
    /// </summary>
    [ComImport, Guid("008BDF1F-A8E5-4502-A5C6-B7171863BE6B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface LeadData
    {
    }

    /// <summary>
    /// Has no Count or Item, so foreach is the only way through it. The enumerator yields object
    /// items that must be cast to Operation.
    /// </summary>
    [ComImport, Guid("FB3F3E1E-1B7B-4A3F-B4C1-ECB8B14DDF47"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Operations : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM id for a new enumerator. The custom marshaler wraps the
        /// host's IEnumVARIANT in a .NET IEnumerator so foreach works, and FRestricted hides the
        /// member from late-bound scripting tools.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();
    }

    [ComImport, Guid("BD033065-91B7-4134-952E-D21916997547"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Operation
    {
        /// <summary>
        /// The SubOperations returned here can nest further through
        /// SubOperation.GetChildOperations, so visiting every tool path needs a recursive walk down
        /// that tree.
        /// </summary>
        [DispId(1)]
        AlphaCAMRouter.SubOperations SubOperations { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("DF32B74D-2548-4610-9C50-656656BB62EA"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface SubOperations : IEnumerable
    {
        /// <summary>
        /// Uses the same enumerator wrapping as Operations.GetEnumerator; items come back as object
        /// and are cast to SubOperation.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();
    }

    [ComImport, Guid("F1A82A5A-8B8A-436C-BE6B-23D1EC9E9A4E"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface SubOperation
    {
        /// <summary>
        /// Returns the tool paths of this step as a Paths interface pointer.
        /// </summary>
        [DispId(1)]
        AlphaCAMRouter.Paths ToolPaths { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Can be set as well as read from .NET.
        /// </summary>
        [DispId(2)]
        bool NeedsUpdate { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] set; }
        /// <summary>
        /// Returns a collection that enumerates like the top-level one. Calling this on each child
        /// in turn reaches every depth of nesting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.SubOperations GetChildOperations();
    }
}
