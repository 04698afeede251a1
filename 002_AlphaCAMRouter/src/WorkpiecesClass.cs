/*
 * Exposes a COM Workpieces collection to .NET with enumeration, int-indexed access and a count,
 * each forwarded by the runtime to the COM object.
 */
namespace AlphaCAMRouter {

    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    ///<summary>
    /// The managed class for COM Class: Workpieces
    ///</summary>
    [ComImport()]
    [DefaultMember("Item")]
    [Guid("70497C7A-2562-4648-8EB3-EFC6395672FB")]
    [ClassInterface(ClassInterfaceType.None)]
    public class WorkpiecesClass : IWorkpieces, Workpieces, System.Collections.IEnumerable {
        
        /// <summary>
        /// DispId -4 is the COM enumerator member. The custom marshaler adapts IEnumVARIANT to
        /// IEnumerator so that foreach can walk the workpieces.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMa" +
            "rshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// The default member (DispId 0) takes an int, so Index and Count can bound a for loop; the
        /// server decides where Index starts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Workpiece Item([In()] int Index);
        
        /// <summary>
        /// Read-only: only a getter is declared.
        /// </summary>
        [DispId(1)]
        public virtual extern int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
        }
    }
}
