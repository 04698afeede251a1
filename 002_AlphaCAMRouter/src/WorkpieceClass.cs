/*
 * Wraps a COM Workpiece so .NET code can read its XY bounds, fetch its solid geometry, manage its
 * named attributes, and get or set its reference point. Every member is an extern InternalCall.
 * The runtime dispatches each call through the interface to the COM object, and no state is kept
 * on the managed side.
 */
namespace AlphaCAMRouter {

    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    ///<summary>
    /// The managed class for COM Class: Workpiece
    ///</summary>
    [ComImport()]
    [Guid("A5180CCB-831E-47B0-AC98-863AA5B71661")]
    [ClassInterface(ClassInterfaceType.None)]
    public class WorkpieceClass : IWorkpiece, Workpiece {
        
        /// <summary>
        /// Used together with GetAttributeName, this lets callers list attribute names by looping
        /// over indexes up to this count; the COM server decides whether indexes start at 0 or 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern int GetAttributeCount();
        
        /// <summary>
        /// The name comes back as a BSTR and is converted to a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAttributeName([In()] int Index);
        
        /// <summary>
        /// Although named Index, the parameter is a string marshaled as a BSTR, so an attribute is
        /// selected by name rather than by the int position GetAttributeName uses.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern void DeleteAttribute([In()] [MarshalAs(UnmanagedType.BStr)] string Index);
        
        /// <summary>
        /// SpecialName with the get_ prefix declares a property getter that takes an argument,
        /// which C# cannot express as a normal property, so callers invoke this method directly
        /// with a Tolerance.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        [DispId(33)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern SolidPart get_GeometrySolidPartFromRZPath([In()] double Tolerance);
        
        /// <summary>
        /// The three coordinates come back through out parameters because the COM method has only
        /// one return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(35)]
        public virtual extern void GetReferencePoint(out double X, out double Y, out double Z);
        
        /// <summary>
        /// Counterpart of GetReferencePoint; X, Y and Z are passed in by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(36)]
        public virtual extern void SetReferencePoint([In()] double X, [In()] double Y, [In()] double Z);
        
        /// <summary>
        /// MinX, MinY, MaxX and MaxY declare getters only, so the bounds cannot be changed through
        /// these properties.
        /// </summary>
        [DispId(1)]
        public virtual extern double MinX {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
        }
        
        [DispId(2)]
        public virtual extern double MinY {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
        }
        
        [DispId(3)]
        public virtual extern double MaxX {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
        }
        
        [DispId(4)]
        public virtual extern double MaxY {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
        }
        
        /// <summary>
        /// Parameterless counterpart of get_GeometrySolidPartFromRZPath; the SolidPart is returned
        /// as a COM interface pointer.
        /// </summary>
        [DispId(32)]
        public virtual extern SolidPart GeometrySolidPart {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(32)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
