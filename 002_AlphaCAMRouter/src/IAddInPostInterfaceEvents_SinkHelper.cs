/*
 * Receives callbacks through the IAddInPostInterfaceEvents interface and relays each one to a
 * matching public delegate field, so managed handlers are run when the event source calls in. Each
 * interface method reads its own field into a local and invokes it with the arguments unchanged
 * when it is non-null. When the field is null, the method returns without doing anything. Apart
 * from the delegate fields, the only state is m_dwCookie, which only the constructor touches here.
 * Code in the same assembly creates the sink through the internal constructor, then assigns,
 * combines or clears the fields to attach and detach handlers.
 */
namespace AlphaCAMRouter
{
    /// <summary>
    /// FHidden marks the type as hidden in its type library description, so type library browsers
    /// do not list it. ClassInterfaceType.None on the next line means no class interface is built
    /// for COM, so COM callers reach the object only through the interfaces it implements. Being
    /// sealed, the class cannot be subclassed to change how calls are relayed.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class IAddInPostInterfaceEvents_SinkHelper : IAddInPostInterfaceEvents
    {
        /// <summary>
        /// Every relay method below has this same shape. With no handler attached, the callback
        /// does nothing, so the source can raise any event whatever handlers are present.
        /// </summary>
        public void AfterCreateNc()
        {
            // The field is read once into a local. If another thread sets the field to null after
            // the check, the call below still uses the copy, so no NullReferenceException follows.
            // The handlers run are the ones present at the moment of the read.
            var evnt = m_AfterCreateNcDelegate;
            // A delegate may hold several combined handlers. Invoking it runs each in the order
            // they were combined. An exception from one handler skips the rest and propagates to
            // whoever called AfterCreateNc.
            if (evnt != null)
                evnt();
        }

        /// <summary>
        /// The field is public so the subscribing code can combine handlers into it or remove them
        /// directly. A null value means no subscriber. Assigning with = instead of combining
        /// replaces every handler already attached.
        /// </summary>
        public IAddInPostInterfaceEvents_AfterCreateNcEventHandler m_AfterCreateNcDelegate;

        /// <summary>
        /// The PostConfigure argument is passed straight through without any check, so a null
        /// argument reaches the handler as null.
        /// </summary>
        public void AfterOpenPost(PostConfigure a)
        {
            var evnt = m_AfterOpenPostDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_AfterOpenPostEventHandler m_AfterOpenPostDelegate;

        /// <summary>
        /// The string is forwarded as received and is neither checked nor trimmed here, so empty
        /// and null values arrive at the handler unchanged.
        /// </summary>
        public void AfterOutputNc(string a)
        {
            var evnt = m_AfterOutputNcDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_AfterOutputNcEventHandler m_AfterOutputNcDelegate;

        /// <summary>
        /// Like AfterCreateNc, this callback carries no arguments, so a handler gets no data from
        /// the call itself and must find any context it needs elsewhere.
        /// </summary>
        public void AfterPostSimulation()
        {
            var evnt = m_AfterPostSimulationDelegate;
            if (evnt != null)
                evnt();
        }

        public IAddInPostInterfaceEvents_AfterPostSimulationEventHandler m_AfterPostSimulationDelegate;

        /// <summary>
        /// Before and After callbacks are relayed alike. Nothing here enforces that a Before call
        /// precedes its After call; handlers see whatever order the source uses.
        /// </summary>
        public void BeforeCreateNc()
        {
            var evnt = m_BeforeCreateNcDelegate;
            if (evnt != null)
                evnt();
        }

        public IAddInPostInterfaceEvents_BeforeCreateNcEventHandler m_BeforeCreateNcDelegate;

        public void BeforePostSimulation()
        {
            var evnt = m_BeforePostSimulationDelegate;
            if (evnt != null)
                evnt();
        }

        public IAddInPostInterfaceEvents_BeforePostSimulationEventHandler m_BeforePostSimulationDelegate;

        /// <summary>
        /// This is the only callback with two parameters. Both are forwarded together in one
        /// invocation, so every attached handler receives the same pair of a and b.
        /// </summary>
        public void FilterFunction(string a, EventDataText b)
        {
            // The same local-copy read guards this two-argument call. If handlers are removed
            // between the read and the call, the removed handlers still run this one time.
            var evnt = m_FilterFunctionDelegate;
            if (evnt != null)
                evnt(a, b);
        }

        /// <summary>
        /// The field's delegate type must match FilterFunction's parameter list. Only handlers
        /// taking a string and an EventDataText can be attached.
        /// </summary>
        public IAddInPostInterfaceEvents_FilterFunctionEventHandler m_FilterFunctionDelegate;

        /// <summary>
        /// From here on, most callbacks take one PostData argument, but each has its own field.
        /// Attaching a handler to one field never routes the other callbacks to it.
        /// </summary>
        public void OutputBeginSub(PostData a)
        {
            var evnt = m_OutputBeginSubDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputBeginSubEventHandler m_OutputBeginSubDelegate;

        public void OutputCallSub(PostData a)
        {
            var evnt = m_OutputCallSubDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputCallSubEventHandler m_OutputCallSubDelegate;

        /// <summary>
        /// The cancel callbacks are relayed exactly like the rest. No check here pairs a cancel
        /// with an earlier select or shift call.
        /// </summary>
        public void OutputCancelTool(PostData a)
        {
            var evnt = m_OutputCancelToolDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputCancelToolEventHandler m_OutputCancelToolDelegate;

        public void OutputCancelOriginShift(PostData a)
        {
            var evnt = m_OutputCancelOriginShiftDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputCancelOriginShiftEventHandler m_OutputCancelOriginShiftDelegate;

        public void OutputChangeProgPoint(PostData a)
        {
            var evnt = m_OutputChangeProgPointDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputChangeProgPointEventHandler m_OutputChangeProgPointDelegate;

        public void OutputCutAndMoveMaterial(PostData a)
        {
            var evnt = m_OutputCutAndMoveMaterialDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputCutAndMoveMaterialEventHandler m_OutputCutAndMoveMaterialDelegate;

        public void OutputCutHoleCycleCancel(PostData a)
        {
            var evnt = m_OutputCutHoleCycleCancelDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputCutHoleCycleCancelEventHandler m_OutputCutHoleCycleCancelDelegate;

        /// <summary>
        /// The first-hole and next-holes callbacks use separate fields. A handler attached only to
        /// m_OutputCutHoleCycleFirstHoleDelegate is not run when OutputCutHoleCycleNextHoles is
        /// called.
        /// </summary>
        public void OutputCutHoleCycleFirstHole(PostData a)
        {
            var evnt = m_OutputCutHoleCycleFirstHoleDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputCutHoleCycleFirstHoleEventHandler m_OutputCutHoleCycleFirstHoleDelegate;

        public void OutputCutHoleCycleNextHoles(PostData a)
        {
            var evnt = m_OutputCutHoleCycleNextHolesDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputCutHoleCycleNextHolesEventHandler m_OutputCutHoleCycleNextHolesDelegate;

        public void OutputDrillCycleCancel(PostData a)
        {
            var evnt = m_OutputDrillCycleCancelDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputDrillCycleCancelEventHandler m_OutputDrillCycleCancelDelegate;

        /// <summary>
        /// The drill-cycle group mirrors the cut-hole group, but its fields are distinct. Handlers
        /// attached to the cut-hole fields are not run for these drill-cycle calls, and the reverse
        /// holds too.
        /// </summary>
        public void OutputDrillCycleFirstHole(PostData a)
        {
            var evnt = m_OutputDrillCycleFirstHoleDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputDrillCycleFirstHoleEventHandler m_OutputDrillCycleFirstHoleDelegate;

        public void OutputDrillCycleNextHoles(PostData a)
        {
            var evnt = m_OutputDrillCycleNextHolesDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputDrillCycleNextHolesEventHandler m_OutputDrillCycleNextHolesDelegate;

        public void OutputDrillCycleSubParameters(PostData a)
        {
            var evnt = m_OutputDrillCycleSubParametersDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputDrillCycleSubParametersEventHandler
            m_OutputDrillCycleSubParametersDelegate;

        public void OutputDown(PostData a)
        {
            var evnt = m_OutputDownDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputDownEventHandler m_OutputDownDelegate;

        public void OutputDummyOp(PostData a)
        {
            var evnt = m_OutputDummyOpDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputDummyOpEventHandler m_OutputDummyOpDelegate;

        /// <summary>
        /// Begin and end calls are not matched or counted here. An unbalanced sequence from the
        /// source reaches the handlers as it comes.
        /// </summary>
        public void OutputEndSub(PostData a)
        {
            var evnt = m_OutputEndSubDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputEndSubEventHandler m_OutputEndSubDelegate;

        /// <summary>
        /// Feed and rapid moves arrive through different methods and fields. A handler that must
        /// see every move has to be attached to both m_OutputFeedDelegate and
        /// m_OutputRapidDelegate.
        /// </summary>
        public void OutputFeed(PostData a)
        {
            var evnt = m_OutputFeedDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputFeedEventHandler m_OutputFeedDelegate;

        /// <summary>
        /// File-level and program-level leading and trailing lines each have their own callback.
        /// Attaching to the file pair does not cover the program pair below.
        /// </summary>
        public void OutputFileLeadingLines(PostData a)
        {
            var evnt = m_OutputFileLeadingLinesDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputFileLeadingLinesEventHandler m_OutputFileLeadingLinesDelegate;

        public void OutputFileTrailingLines(PostData a)
        {
            var evnt = m_OutputFileTrailingLinesDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputFileTrailingLinesEventHandler m_OutputFileTrailingLinesDelegate;

        public void OutputFirstHoleSub(PostData a)
        {
            var evnt = m_OutputFirstHoleSubDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputFirstHoleSubEventHandler m_OutputFirstHoleSubDelegate;

        public void OutputLatheCycle(PostData a)
        {
            var evnt = m_OutputLatheCycleDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputLatheCycleEventHandler m_OutputLatheCycleDelegate;

        /// <summary>
        /// The lathe feed, rapid and tool callbacks are separate from the general OutputFeed,
        /// OutputRapid and OutputSelectTool relays. A handler on one of those general fields is not
        /// called for these lathe calls.
        /// </summary>
        public void OutputLatheFeed(PostData a)
        {
            var evnt = m_OutputLatheFeedDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputLatheFeedEventHandler m_OutputLatheFeedDelegate;

        public void OutputLatheRapid(PostData a)
        {
            var evnt = m_OutputLatheRapidDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputLatheRapidEventHandler m_OutputLatheRapidDelegate;

        public void OutputMoveClamp(PostData a)
        {
            var evnt = m_OutputMoveClampDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputMoveClampEventHandler m_OutputMoveClampDelegate;

        public void OutputMoveMaterial(PostData a)
        {
            var evnt = m_OutputMoveMaterialDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputMoveMaterialEventHandler m_OutputMoveMaterialDelegate;

        public void OutputNextHoleSub(PostData a)
        {
            var evnt = m_OutputNextHoleSubDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputNextHoleSubEventHandler m_OutputNextHoleSubDelegate;

        public void OutputOriginShift(PostData a)
        {
            var evnt = m_OutputOriginShiftDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputOriginShiftEventHandler m_OutputOriginShiftDelegate;

        public void OutputProgramLeadingLines(PostData a)
        {
            var evnt = m_OutputProgramLeadingLinesDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputProgramLeadingLinesEventHandler m_OutputProgramLeadingLinesDelegate;

        public void OutputProgramTrailingLines(PostData a)
        {
            var evnt = m_OutputProgramTrailingLinesDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputProgramTrailingLinesEventHandler m_OutputProgramTrailingLinesDelegate;

        public void OutputRapid(PostData a)
        {
            var evnt = m_OutputRapidDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputRapidEventHandler m_OutputRapidDelegate;

        public void OutputSawCycle(PostData a)
        {
            var evnt = m_OutputSawCycleDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputSawCycleEventHandler m_OutputSawCycleDelegate;

        public void OutputSelectLatheTool(PostData a)
        {
            var evnt = m_OutputSelectLatheToolDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputSelectLatheToolEventHandler m_OutputSelectLatheToolDelegate;

        public void OutputSelectTool(PostData a)
        {
            var evnt = m_OutputSelectToolDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputSelectToolEventHandler m_OutputSelectToolDelegate;

        /// <summary>
        /// This combined callback has its own field. It does not invoke the OutputSelectTool or
        /// OutputSelectWorkPlane handlers, so handlers attached only to those two are not run when
        /// this method is called.
        /// </summary>
        public void OutputSelectToolAndWorkPlane(PostData a)
        {
            var evnt = m_OutputSelectToolAndWorkPlaneDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputSelectToolAndWorkPlaneEventHandler m_OutputSelectToolAndWorkPlaneDelegate;

        public void OutputSelectWorkPlane(PostData a)
        {
            var evnt = m_OutputSelectWorkPlaneDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputSelectWorkPlaneEventHandler m_OutputSelectWorkPlaneDelegate;

        public void OutputSetSyncPoint(PostData a)
        {
            var evnt = m_OutputSetSyncPointDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputSetSyncPointEventHandler m_OutputSetSyncPointDelegate;

        /// <summary>
        /// OutputStop relays like the others. Returning from the handler returns control straight
        /// to the event source.
        /// </summary>
        public void OutputStop(PostData a)
        {
            var evnt = m_OutputStopDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputStopEventHandler m_OutputStopDelegate;

        public void OutputThread(PostData a)
        {
            var evnt = m_OutputThreadDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputThreadEventHandler m_OutputThreadDelegate;

        public void OutputUp(PostData a)
        {
            var evnt = m_OutputUpDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_OutputUpEventHandler m_OutputUpDelegate;

        /// <summary>
        /// This callback takes an EventDataFileName instead of PostData. The argument is handed to
        /// the handler unchanged.
        /// </summary>
        public void BeforeOutputNc(EventDataFileName a)
        {
            var evnt = m_BeforeOutputNcDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_BeforeOutputNcEventHandler m_BeforeOutputNcDelegate;

        /// <summary>
        /// Takes a plain EventData argument, passed through as received, like BeforeCreateAnyNc
        /// below.
        /// </summary>
        public void BeforeOutputNcDialogBox(EventData a)
        {
            var evnt = m_BeforeOutputNcDialogBoxDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_BeforeOutputNcDialogBoxEventHandler m_BeforeOutputNcDialogBoxDelegate;

        public void BeforeCreateAnyNc(EventData a)
        {
            var evnt = m_BeforeCreateAnyNcDelegate;
            if (evnt != null)
                evnt(a);
        }

        public IAddInPostInterfaceEvents_BeforeCreateAnyNcEventHandler m_BeforeCreateAnyNcDelegate;

        /// <summary>
        /// Public int holding the sink's connection cookie. This class only sets it to zero and
        /// never reads it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Internal, so only code in this assembly can create a sink. A new instance has no
        /// handlers attached, so every callback does nothing until a field is assigned.
        /// </summary>
        internal IAddInPostInterfaceEvents_SinkHelper()
        {
            // These assignments repeat the defaults the runtime already gives fields: 0 for the
            // int and null for every delegate. Removing them would not change behaviour.
            m_dwCookie = 0;
            m_AfterCreateNcDelegate = null;
            m_AfterOpenPostDelegate = null;
            m_AfterOutputNcDelegate = null;
            m_AfterPostSimulationDelegate = null;
            m_BeforeCreateNcDelegate = null;
            m_BeforePostSimulationDelegate = null;
            m_FilterFunctionDelegate = null;
            m_OutputBeginSubDelegate = null;
            m_OutputCallSubDelegate = null;
            m_OutputCancelToolDelegate = null;
            m_OutputCancelOriginShiftDelegate = null;
            m_OutputChangeProgPointDelegate = null;
            m_OutputCutAndMoveMaterialDelegate = null;
            m_OutputCutHoleCycleCancelDelegate = null;
            m_OutputCutHoleCycleFirstHoleDelegate = null;
            m_OutputCutHoleCycleNextHolesDelegate = null;
            m_OutputDrillCycleCancelDelegate = null;
            m_OutputDrillCycleFirstHoleDelegate = null;
            m_OutputDrillCycleNextHolesDelegate = null;
            m_OutputDrillCycleSubParametersDelegate = null;
            m_OutputDownDelegate = null;
            m_OutputDummyOpDelegate = null;
            m_OutputEndSubDelegate = null;
            m_OutputFeedDelegate = null;
            m_OutputFileLeadingLinesDelegate = null;
            m_OutputFileTrailingLinesDelegate = null;
            m_OutputFirstHoleSubDelegate = null;
            m_OutputLatheCycleDelegate = null;
            m_OutputLatheFeedDelegate = null;
            m_OutputLatheRapidDelegate = null;
            m_OutputMoveClampDelegate = null;
            m_OutputMoveMaterialDelegate = null;
            m_OutputNextHoleSubDelegate = null;
            m_OutputOriginShiftDelegate = null;
            m_OutputProgramLeadingLinesDelegate = null;
            m_OutputProgramTrailingLinesDelegate = null;
            m_OutputRapidDelegate = null;
            m_OutputSawCycleDelegate = null;
            m_OutputSelectLatheToolDelegate = null;
            m_OutputSelectToolDelegate = null;
            m_OutputSelectToolAndWorkPlaneDelegate = null;
            m_OutputSelectWorkPlaneDelegate = null;
            m_OutputSetSyncPointDelegate = null;
            m_OutputStopDelegate = null;
            m_OutputThreadDelegate = null;
            m_OutputUpDelegate = null;
            m_BeforeOutputNcDelegate = null;
            m_BeforeOutputNcDialogBoxDelegate = null;
            m_BeforeCreateAnyNcDelegate = null;
        }
    }
}
