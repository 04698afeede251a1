/*
 * Exposes a COM WorkPlanes collection to .NET. The runtime forwards every extern member to the
 * underlying COM object, so enumeration, indexing and the two actions all run in the COM server.
 */
namespace AlphaCAMRouter {

    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    ///<summary>
    /// The managed class for COM Class: WorkPlanes
    ///</summary>
    [ComImport()]
    [DefaultMember("Item")]
    [Guid("77E7C431-8777-11D2-98D8-00104B4AF281")]
    [ClassInterface(ClassInterfaceType.None)]
    public class WorkPlanesClass : IWorkPlanes, WorkPlanes, System.Collections.IEnumerable {
        
        /// <summary>
        /// DispId -4 marks the COM new-enum member. The custom marshaler wraps the returned
        /// IEnumVARIANT as an IEnumerator, which lets foreach iterate the work planes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMa" +
            "rshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId 0 makes this the default member. Index is passed as a VARIANT, so the signature
        /// does not restrict it to an int, unlike WorkpiecesClass.Item.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern WorkPlane Item([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Takes no arguments and returns nothing to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void DeleteEmpty();
        
        /// <summary>
        /// The Paths collection is handed to the COM server as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Order([In()] [MarshalAs(UnmanagedType.Interface)] Paths Paths);
    }
}
