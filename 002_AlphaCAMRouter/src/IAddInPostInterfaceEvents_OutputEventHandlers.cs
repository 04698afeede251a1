/*
 * Declares eight delegate types with one shared shape: each returns nothing and takes a single
 * PostData argument, which is passed inward only and marshaled as a COM interface pointer. The
 * name of each type pairs it with one output event of IAddInPostInterfaceEvents.
 */
namespace AlphaCAMRouter
{
    
    
    /// <summary>
    /// ComVisible(false) keeps this delegate type out of what COM sees. MarshalAs with
    /// UnmanagedType.Interface makes interop pass Data as an interface reference. In marks the
    /// argument as flowing only from caller to handler.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputSelectLatheToolEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
    
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputSelectToolAndWorkPlaneEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
    
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputSelectToolEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
    
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputSelectWorkPlaneEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
    
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputSetSyncPointEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
    
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputStopEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
    
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputThreadEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
    
    /// <summary>
    /// All eight signatures are identical, so a single method taking one PostData parameter and
    /// returning void can be assigned to any of these types.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputUpEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PostData Data);
}
