/*
 * Declares, for COM interop, a dual dispatch interface with a fixed GUID whose void methods are
 * one-way calls. Most of them take a single PostData object, and the rest take a string, another
 * event-data object or nothing. The runtime supplies no code for the interface. It routes each
 * call from the COM side to a managed implementation by vtable slot or DispId, so declaration
 * order and numbering are the real contract. The delegate types below copy the parameter lists and
 * marshaling attributes of the methods they are named after. Nothing here holds state.
 */
using AlphaCAMRouter;
using System;
using System.Runtime.InteropServices;

namespace AlphaCAMRouter
{
    /// <summary>
    /// ComImport means the runtime generates no implementation. Casting a COM object to this
    /// interface asks for exactly this GUID, so the GUID must equal the interface ID the COM side
    /// uses, or the cast fails. The TypeLibType flags record the interface as dual, dispatchable
    /// and non-extensible, meaning no members are added at run time.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("5F114C37-7162-4769-ABED-35F02A4AC192")]
    public interface IAddInPostInterfaceEvents
    {
        /// <summary>
        /// Dispatch identifiers rise by one per member in declaration order. A caller going through
        /// IDispatch picks the method by this number alone, so changing or swapping a number sends
        /// the call to a different method. Because the interface is dual, declaration order also
        /// fixes the vtable slots, so members must not be reordered, inserted or removed.
        /// </summary>
        [DispId(1610743808)]
        void AfterCreateNc();
        [DispId(1610743809)]
        void AfterOpenPost([In, MarshalAs(UnmanagedType.Interface)] PostConfigure config);
        [DispId(1610743810)]
        void AfterOutputNc([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(1610743811)]
        void AfterPostSimulation();
        [DispId(1610743812)]
        void BeforeCreateNc();
        [DispId(1610743813)]
        void BeforePostSimulation();
        [DispId(1610743814)]
        void FilterFunction([In, MarshalAs(UnmanagedType.BStr)] string Buffer, [In, MarshalAs(UnmanagedType.Interface)] EventDataText Data);
        [DispId(1610743815)]
        void OutputBeginSub([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743816)]
        void OutputCallSub([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743817)]
        void OutputCancelTool([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743818)]
        void OutputCancelOriginShift([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743819)]
        void OutputChangeProgPoint([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743820)]
        void OutputCutAndMoveMaterial([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743821)]
        void OutputCutHoleCycleCancel([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743822)]
        void OutputCutHoleCycleFirstHole([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743823)]
        void OutputCutHoleCycleNextHoles([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743824)]
        void OutputDrillCycleCancel([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743825)]
        void OutputDrillCycleFirstHole([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743826)]
        void OutputDrillCycleNextHoles([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743827)]
        void OutputDrillCycleSubParameters([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743828)]
        void OutputDown([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743829)]
        void OutputDummyOp([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743830)]
        void OutputEndSub([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743831)]
        void OutputFeed([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743832)]
        void OutputFileLeadingLines([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743833)]
        void OutputFileTrailingLines([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743834)]
        void OutputFirstHoleSub([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743835)]
        void OutputLatheCycle([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743836)]
        void OutputLatheFeed([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743837)]
        void OutputLatheRapid([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743838)]
        void OutputMoveClamp([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743839)]
        void OutputMoveMaterial([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743840)]
        void OutputNextHoleSub([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743841)]
        void OutputOriginShift([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743842)]
        void OutputProgramLeadingLines([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743843)]
        void OutputProgramTrailingLines([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743844)]
        void OutputRapid([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743845)]
        void OutputSawCycle([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743846)]
        void OutputSelectLatheTool([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743847)]
        void OutputSelectTool([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743848)]
        void OutputSelectToolAndWorkPlane([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743849)]
        void OutputSelectWorkPlane([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743850)]
        void OutputSetSyncPoint([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743851)]
        void OutputStop([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743852)]
        void OutputThread([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        [DispId(1610743853)]
        void OutputUp([In, MarshalAs(UnmanagedType.Interface)] PostData Data);
        /// <summary>
        /// The last three members take other event-data types (EventDataFileName and EventData)
        /// instead of PostData. They hold the highest DispIds and the last vtable slots, after
        /// every Output member.
        /// </summary>
        [DispId(1610743854)]
        void BeforeOutputNc([In, MarshalAs(UnmanagedType.Interface)] EventDataFileName Data);
        /// <summary>
        /// This member takes the plain EventData type, as BeforeCreateAnyNc does, while
        /// BeforeOutputNc just above takes EventDataFileName. Each parameter type must match what
        /// the COM side passes in that slot.
        /// </summary>
        [DispId(1610743855)]
        void BeforeOutputNcDialogBox([In, MarshalAs(UnmanagedType.Interface)] EventData Data);
        [DispId(1610743856)]
        void BeforeCreateAnyNc([In, MarshalAs(UnmanagedType.Interface)] EventData Data);
    }

    /// <summary>
    /// Each delegate repeats the parameters and MarshalAs attributes of the interface method it is
    /// named after, so any method compatible with the delegate has that interface method's
    /// signature. ComVisible(false) keeps these types out of a type library exported from the
    /// assembly.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_AfterCreateNcEventHandler();

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_AfterOpenPostEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostConfigure config);

    /// <summary>
    /// As in the interface, the file name is a BSTR marked [In], so the managed string the handler
    /// receives is one-way.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_AfterOutputNcEventHandler([In, MarshalAs(UnmanagedType.BStr)] string FileName);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_AfterPostSimulationEventHandler();

    /// <summary>
    /// The delegates are declared in alphabetical order of their full names, unlike the interface,
    /// whose order is fixed by its slots. Reordering delegates changes nothing at run time.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_BeforeCreateAnyNcEventHandler([In, MarshalAs(UnmanagedType.Interface)] EventData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_BeforeCreateNcEventHandler();

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_BeforeOutputNcDialogBoxEventHandler([In, MarshalAs(UnmanagedType.Interface)] EventData Data);

    /// <summary>
    /// This delegate takes EventDataFileName, matching BeforeOutputNc and not the EventData used by
    /// the two neighbouring Before delegates.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_BeforeOutputNcEventHandler([In, MarshalAs(UnmanagedType.Interface)] EventDataFileName Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_BeforePostSimulationEventHandler();

    /// <summary>
    /// This delegate keeps FilterFunction's two-parameter order: BSTR text, then EventDataText.
    /// Swapping them would make the delegate no longer match that interface method.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_FilterFunctionEventHandler([In, MarshalAs(UnmanagedType.BStr)] string Buffer, [In, MarshalAs(UnmanagedType.Interface)] EventDataText Data);

    /// <summary>
    /// The PostData delegates from here on differ only in name. A single method taking one PostData
    /// and returning void is compatible with every one of them.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputBeginSubEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputCallSubEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputCancelOriginShiftEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputCancelToolEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputChangeProgPointEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputCutAndMoveMaterialEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputCutHoleCycleCancelEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputCutHoleCycleFirstHoleEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputCutHoleCycleNextHolesEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    /// <summary>
    /// OutputDown sorts before OutputDrillCycleCancel because names are compared letter by letter,
    /// which is why the down and up style events are not grouped with the cycle events here.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputDownEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputDrillCycleCancelEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputDrillCycleFirstHoleEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputDrillCycleNextHolesEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputDrillCycleSubParametersEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputDummyOpEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputEndSubEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputFeedEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputFileLeadingLinesEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputFileTrailingLinesEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputFirstHoleSubEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputLatheCycleEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputLatheFeedEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputLatheRapidEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputMoveClampEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputMoveMaterialEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputNextHoleSubEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputOriginShiftEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputProgramLeadingLinesEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputProgramTrailingLinesEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputRapidEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    /// <summary>
    /// The PostData delegate list ends with OutputSawCycle in alphabetical order.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInPostInterfaceEvents_OutputSawCycleEventHandler([In, MarshalAs(UnmanagedType.Interface)] PostData Data);

    /// <summary>
    /// This delegate and the next are named for a different event interface than the one declared
    /// above. TextAdded receives a Text object as an in-only COM interface pointer.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInNotificationsEvents_TextAddedEventHandler([In, MarshalAs(UnmanagedType.Interface)] Text Text);

    /// <summary>
    /// ToolPathsUpdated passes no arguments, so a handler compatible with it takes no parameters
    /// and gets no data from the call itself.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAddInNotificationsEvents_ToolPathsUpdatedEventHandler();
}
