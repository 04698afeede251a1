/*
 * Delegate types for the nest-event callbacks, each matching one callback of the server's source
 * interface. The marshaling attributes set how each argument crosses from COM: names go as BSTR
 * strings, and lists, parts, sheets and the engine go as COM interfaces. A parameter marked In
 * only flows to the handler. A ref parameter that is also marked Out is copied back after the
 * handler returns, so a handler's change to it reaches the server. ComVisible(false) keeps these
 * delegates out of any exported type library.
 */
namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The list name is passed in and out, so the handler may change the name the new part list
    /// gets.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeNewNestListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ListName);

    /// <summary>
    /// Same signature as the nest-list delegate, but a distinct type. One handler method converts
    /// to either type, yet a delegate instance of one type cannot stand in for the other. The name
    /// given back goes to the new sheet list.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeNewSheetListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ListName);

    /// <summary>
    /// Both arguments are In only, so reassigning either parameter inside the handler does not
    /// reach the server. Calls made on the objects do act on the live server objects, since they
    /// arrive as COM interfaces.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterAddPartEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);

    /// <summary>
    /// Built like AfterAddPart, but for sheets: the sheet list and the sheet arrive as COM
    /// interfaces, and neither can be swapped out by the handler.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterAddSheetEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet);

    /// <summary>
    /// The file name is passed in and out, so the handler may change which file is added.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeAddFileEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string FileName);

    /// <summary>
    /// FileName arrives by value here, unlike the ref parameter of BeforeAddFile, so a change made
    /// in this handler is not sent back to the server.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterAddFileEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);

    /// <summary>
    /// Takes the same two arguments as AfterAddPart, in the same order, so one handler method
    /// converts to both delegate types.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterDeletePartEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);

    /// <summary>
    /// Cancel is passed in and out; a non-zero value left in it asks the engine not to nest.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeDoNestEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestEngine Engine, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);
}
