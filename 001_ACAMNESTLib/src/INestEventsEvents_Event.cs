/*
 * Declares the callbacks the nesting server raises as C# events, with one event per callback. The
 * callbacks cover creating and deleting lists, adding parts, sheets and files, deleting parts,
 * ordering, placing and nesting. Most of them come in Before and After pairs around the same step.
 * A handler added with += on a source cast to this interface reaches the event provider, since the
 * provider implements this interface. The server then calls back through the sink helpers the
 * provider keeps, each with its own cookie.
 */
namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Event view of the INestEventsEvents source interface. A cast of an event source to this
    /// interface is served by INestEventsEvents_EventProvider, which connects to the source when
    /// the first handler is added.
    /// </summary>
    [ComEventInterface(typeof(INestEventsEvents), typeof(INestEventsEvents_EventProvider))]
    [TypeLibType((short) 16)]
    [ComVisible(false)]
    public interface INestEventsEvents_Event
    {
        /// <summary>
        /// Each event has its own delegate type. BeforeNewNestList and BeforeNewSheetList have
        /// identical parameter lists but still take different delegate types, so an instance of one
        /// cannot be added to the other.
        /// </summary>
        event INestEventsEvents_DoNothingEverEventHandler DoNothingEver;
        event INestEventsEvents_BeforeNewNestListEventHandler BeforeNewNestList;
        event INestEventsEvents_AfterNewNestListEventHandler AfterNewNestList;
        event INestEventsEvents_BeforeNewSheetListEventHandler BeforeNewSheetList;
        event INestEventsEvents_AfterNewSheetListEventHandler AfterNewSheetList;
        event INestEventsEvents_BeforeAddPartEventHandler BeforeAddPart;
        event INestEventsEvents_AfterAddPartEventHandler AfterAddPart;
        event INestEventsEvents_BeforeAddSheetEventHandler BeforeAddSheet;
        event INestEventsEvents_AfterAddSheetEventHandler AfterAddSheet;
        event INestEventsEvents_BeforeDeleteNestListEventHandler BeforeDeleteNestList;
        event INestEventsEvents_AfterDeleteNestListEventHandler AfterDeleteNestList;
        event INestEventsEvents_BeforeDeleteSheetListEventHandler BeforeDeleteSheetList;
        event INestEventsEvents_AfterDeleteSheetListEventHandler AfterDeleteSheetList;
        event INestEventsEvents_BeforeAddFileEventHandler BeforeAddFile;
        event INestEventsEvents_AfterAddFileEventHandler AfterAddFile;
        event INestEventsEvents_BeforeDeletePartEventHandler BeforeDeletePart;
        event INestEventsEvents_AfterDeletePartEventHandler AfterDeletePart;
        event INestEventsEvents_BeforeOrderListEventHandler BeforeOrderList;
        event INestEventsEvents_AfterOrderListEventHandler AfterOrderList;
        event INestEventsEvents_BeforePlacePartEventHandler BeforePlacePart;
        event INestEventsEvents_AfterPlacePartEventHandler AfterPlacePart;
        event INestEventsEvents_BeforePlaceSheetEventHandler BeforePlaceSheet;
        event INestEventsEvents_AfterPlaceSheetEventHandler AfterPlaceSheet;
        /// <summary>
        /// BeforeDoNest hands the handler the engine and both lists. NestingComplete and
        /// SheetComplete have no Before partner in this interface.
        /// </summary>
        event INestEventsEvents_BeforeDoNestEventHandler BeforeDoNest;
        event INestEventsEvents_NestingCompleteEventHandler NestingComplete;
        event INestEventsEvents_SheetCompleteEventHandler SheetComplete;
        event INestEventsEvents_PartConfiguredEventHandler PartConfigured;
    }
}
