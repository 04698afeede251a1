/*
 * Declares the early-bound view of a host drawing. IDrawing lists its collections, display
 * switches and geometry, layer, nesting and file commands, and Drawing is the type that the
 * application's ActiveDrawing, OpenTempDrawing, OpenTempDxfFile and CreateTempDrawing hand back.
 * Every member is an extern runtime call that the interop layer forwards to the COM object, so no
 * C# body runs. Because the interface is dual, the DispId of each member and its position in
 * declaration order must both match the host's type library: early-bound calls go through vtable
 * slots, and late-bound ones go through the ids.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Default interface of a drawing.
    /// </summary>
    [ComImport, Guid("98872A1C-27B6-4951-AC64-8779D3F37E02"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IDrawing
    {
        /// <summary>
        /// Properties take DispIds 1 to 13 in the order declared, and the methods continue from 14
        /// to 35. A new member must not reuse or shift an existing id.
        /// </summary>
        [DispId(1)]
        AlphaCAMRouter.Paths Geometries { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(2)]
        AlphaCAMRouter.Paths ToolPaths { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(3)]
        AlphaCAMRouter.Layers Layers { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Materials of the drawing, enumerated only; each item is read late-bound.
        /// </summary>
        [DispId(4)]
        System.Collections.IEnumerable Materials { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(5)]
        AlphaCAMRouter.Operations Operations { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(6)]
        AlphaCAMRouter.SolidParts SolidParts { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(7)]
        AlphaCAMRouter.Surfaces Surfaces { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(8)]
        AlphaCAMRouter.Workpiece Workpiece { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(9)]
        AlphaCAMRouter.Workpieces Workpieces { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The STL add-in object of this drawing, typed as a plain object so this library needs no add-in declarations.
        /// </summary>
        [DispId(10)]
        object STLInterface { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }
        /// <summary>
        /// A get/set property takes two vtable slots, getter first as declared. Adding a setter to
        /// a read-only property above would move every later member.
        /// </summary>
        [DispId(11)]
        bool ScreenUpdating { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] set; }
        [DispId(12)]
        bool ShowSelection { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] set; }
        [DispId(13)]
        bool SuppressUpdateRapids { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] set; }
        /// <summary>
        /// Coordinates cross as plain doubles. The returned Geo2D, like the other Interface returns
        /// below, arrives as a COM interface reference wrapped by the runtime.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Geo2D Create2DGeometry([In] double X, [In] double Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path Create2DLine([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(16)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.PolyLine Create3DPolyline([In] double X, [In] double Y, [In] double Z);
        /// <summary>
        /// CreateCircle takes a diameter, like the builder's CreateCircle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CreateCircle([In] double Diameter, [In] double CenterX, [In] double CenterY);
        /// <summary>
        /// Quadrants and Segments are 16-bit shorts, so a C# int must be cast and values above
        /// 32767 cannot be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CreateEllipse([In] double Width, [In] double Height, [In] short Quadrants, [In] short Segments, [In] double CenterX, [In] double CenterY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Path CreateRectangle([In] double X1, [In] double Y1, [In] double X2, [In] double Y2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths CreatePathCollection();
        /// <summary>
        /// Name is marshalled as a BSTR, as are the file names of InsertDrawing and SaveAs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Layer CreateLayer([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// The layer crosses as an interface pointer of the same type that CreateLayer returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)]
        void SetLayer([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Layer Layer);
        /// <summary>
        /// Returns the nesting data object as a plain object; see Nesting on the application.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(23)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CreateNestData([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Like CreateNestData, the result is an IDispatch pointer typed as object, so its members
        /// are reached late-bound.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(24)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetNestInformation();
        /// <summary>
        /// Style crosses as its integer value. AcamHatchStyle defines only acamHatchLINES, so that
        /// call sends 0. Angle, Spacing and Tolerance are doubles passed unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(25)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths HatchPath([MarshalAs(UnmanagedType.Interface), In] AlphaCAMRouter.Path Path, [In] AlphaCAMRouter.AcamHatchStyle Style, [In] double Angle, [In] double Spacing, [In] double Tolerance);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(26)]
        void InsertDrawing([In, MarshalAs(UnmanagedType.BStr)] string FileName, [In] double X, [In] double Y, [In] double Angle);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(27)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AlphaCAMRouter.Paths Join();
        /// <summary>
        /// On a COM interface a C# bool is marshalled as VARIANT_BOOL by default, so true arrives
        /// at the host as -1 and false as 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(28)]
        void SetGeosSelected([In] bool Selected);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(29)]
        void SetToolPathsSelected([In] bool Selected);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)]
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        /// <summary>
        /// Without PreserveSig, a failing HRESULT from these no-argument calls is thrown as an
        /// exception (COMException, or a mapped type for well-known codes) rather than returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(31)]
        void Redraw();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(32)]
        void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(33)]
        void ZoomAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(34)]
        void UpdateToolPaths();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(35)]
        void UpdateRapids();
    }

    /// <summary>
    /// Drawing has the same GUID as IDrawing and no CoClass attribute, so "new Drawing()" does not
    /// compile; instances come from the application's methods and ActiveDrawing. A returned object
    /// casts to it through QueryInterface for that GUID.
    /// </summary>
    [ComImport, Guid("98872A1C-27B6-4951-AC64-8779D3F37E02")]
    public interface Drawing : IDrawing
    {
    }
}
