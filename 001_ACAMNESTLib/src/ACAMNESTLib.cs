namespace ACAMNESTLib
{
    using System;
    using System.Runtime.InteropServices;

    using System.Runtime.CompilerServices;

    /// <summary>
    /// The sheet path arrives as an IDispatch object, so late binding or a cast is needed to read
    /// it. Cancel is marked In and Out, which means the caller's value is sent to the handler and
    /// whatever the handler leaves in it is sent back.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeAddSheetEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Path, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

    /// <summary>
    /// Unlike the other Before delegates, this one has no Cancel parameter, so a handler receives
    /// the list and the paths but has no declared way to stop a part from being added.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeAddPartEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths);

    /// <summary>
    /// As with part placement, only Cancel is marked Out here, so a handler cannot count on new x
    /// or y values reaching the engine. Setting Cancel is the one result this delegate declares as
    /// returned.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforePlaceSheetEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet, [System.Runtime.InteropServices.InAttribute()] ref double x, [System.Runtime.InteropServices.InAttribute()] ref double y, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

    /// <summary>
    /// This delegate fires after a list has been deleted, so the handler has no cancel path at this
    /// point.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterDeleteNestListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

    /// <summary>
    /// The new sheet list is passed inbound. This delegate does not mirror the BeforeNewSheetList
    /// event, which receives a by-reference name instead.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterNewSheetListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList);

    /// <summary>
    /// Ordering a list can be cancelled through Cancel, which is marshalled both ways.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeOrderListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

    /// <summary>
    /// Deleting a sheet list can be cancelled, and Cancel travels both ways.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeDeleteSheetListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

    /// <summary>
    /// This delegate takes no arguments, matching DispId 1 on the events interface, which is marked
    /// hidden in the type library.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_DoNothingEverEventHandler();

    /// <summary>
    /// Part deletion can be cancelled. The handler receives both the owning list and the part, and
    /// Cancel carries its choice back to the caller.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeDeletePartEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

    /// <summary>
    /// Deleting a nest list can be cancelled, and Cancel travels both ways.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforeDeleteNestListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

    /// <summary>
    /// This delegate runs after ordering and has no cancel path.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterOrderListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

    /// <summary>
    /// This delegate runs after a sheet list is deleted and has no cancel path.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterDeleteSheetListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList);

    /// <summary>
    /// The created list is passed inbound once creation has finished.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterNewNestListEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

    /// <summary>
    /// In this delegate, x, y, Angle and Mirror are marked In only, while Cancel alone is also
    /// marked Out. A handler that changes the position, angle or mirror value has no declared path
    /// back to the engine, and only Cancel is marshalled back to the caller.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_BeforePlacePartEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part, [System.Runtime.InteropServices.InAttribute()] ref double x, [System.Runtime.InteropServices.InAttribute()] ref double y, [System.Runtime.InteropServices.InAttribute()] ref double Angle, [System.Runtime.InteropServices.InAttribute()] ref short Mirror, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

    /// <summary>
    /// This delegate mirrors the SheetComplete event, with the same pair of arguments as
    /// AfterPlaceSheet: a sheet and its paths as an IDispatch object.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_SheetCompleteEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths);

    /// <summary>
    /// This delegate mirrors the PartConfigured event and carries a single inbound part reference.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_PartConfiguredEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);

    /// <summary>
    /// This delegate mirrors the NestingComplete event and carries the list that was worked on. It
    /// returns nothing to the engine.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_NestingCompleteEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

    /// <summary>
    /// The sheet and its paths are passed as inbound references. This delegate has no cancel
    /// parameter, so nothing here can undo a placement that has already happened.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterPlaceSheetEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths);

    /// <summary>
    /// The InternalText parameter has no In attribute, unlike Part and Paths. A by-value reference
    /// parameter still marshals inward by default, so it arrives at the handler in the same
    /// direction as the others.
    /// </summary>
    [ComVisible(false)]
    public delegate void INestEventsEvents_AfterPlacePartEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object InternalText);


    /// <summary>
    /// Declares a dual interface, so calls can bind through the vtable or through IDispatch. The
    /// member order and DispIds must stay exactly as the component exposes them, because a
    /// reordered or renumbered member would reach a different entry point without any compile-time
    /// error.
    /// </summary>
    [ComImport()]
    [Guid("67426269-0738-4335-AC13-6AE288FE096D")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface INestEngine
    {
        /// <summary>
        /// NestPart(IUnknown Part, IUnknown target) member.
        /// </summary>
        /// <param name="Part">
        /// IUnknown.
        /// </param>
        /// <param name="target">
        /// IUnknown.
        /// </param>
        [DispId((int)1)]
        short NestPart([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object Part, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object target);

        /// <summary>
        /// SetEngineParams(Nestlist SourceList) member.
        /// </summary>
        /// <param name="SourceList">
        /// Nestlist.
        /// </param>
        [DispId((int)3)]
        void SetEngineParams([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist SourceList);

        /// <summary>
        /// DoNest(Nestlist Nestlist, SheetList SheetList, IDispatch Drawing) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="SheetList">
        /// SheetList.
        /// </param>
        /// <param name="Drawing">
        /// IDispatch.
        /// </param>
        /// <returns>
        /// Int32.
        /// </returns>
        [DispId(4)]
        [TypeLibFunc(((short)(1)))]
        int DoNest([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Drawing);

        /// <summary>
        /// PlaceNewSheet(NestSheet Sheet) member.
        /// </summary>
        /// <param name="Sheet">
        /// NestSheet.
        /// </param>
        [DispId((int)5)]
        void PlaceNewSheet([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet);
    }

    /// <summary>
    /// This is a dispatch-only source interface, so the component raises each event by DispId
    /// through IDispatch::Invoke rather than through a vtable. The DispIds from 1 to 27 must match
    /// the component's numbering, because a sink answering the wrong number would receive another
    /// event's arguments.
    /// </summary>
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("03762FE5-DFDF-4534-B1AE-7D34AF943D86")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface INestEventsEvents
    {

        /// <summary>
        /// DoNothingEver() member.
        /// </summary>
        [DispId((int)1)]
        [TypeLibFunc(((short)(1)))]
        void DoNothingEver();

        /// <summary>
        /// BeforeNewNestList(ref  String ListName) member.
        /// </summary>
        /// <param name="ListName">
        /// String.
        /// </param>
        [DispId((int)2)]
        void BeforeNewNestList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ListName);

        /// <summary>
        /// AfterNewNestList(Nestlist Nestlist) member.
        /// </summary>
        /// <param name="Nestlist">
        /// The Nestlist to be processed.
        /// </param>
        [DispId((int)3)]
        void AfterNewNestList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

        /// <summary>
        /// BeforeNewSheetList(ref  String ListName) member.
        /// </summary>
        /// <param name="ListName">
        /// String.
        /// </param>
        [DispId((int)4)]
        void BeforeNewSheetList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ListName);

        /// <summary>
        /// AfterNewSheetList(SheetList SheetList) member.
        /// </summary>
        /// <param name="SheetList">
        /// The SheetList to be processed.
        /// </param>
        [DispId((int)5)]
        void AfterNewSheetList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList);

        /// <summary>
        /// BeforeAddPart(Nestlist Nestlist, IDispatch Paths) member.
        /// </summary>
        /// <param name="Nestlist">
        /// The Nestlist to process.
        /// </param>
        /// <param name="Paths">
        /// IDispatch.
        /// </param>
        [DispId((int)6)]
        void BeforeAddPart([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths);

        /// <summary>
        /// AfterAddPart(Nestlist Nestlist, NestPart Part) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="Part">
        /// The Part to be processed.
        /// </param>
        [DispId((int)7)]
        void AfterAddPart([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);

        /// <summary>
        /// BeforeAddSheet(SheetList SheetList, IDispatch Path, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="SheetList">
        /// The SheetList to process,.
        /// </param>
        /// <param name="Path">
        /// IDispatch.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)8)]
        void BeforeAddSheet([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Path, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// AfterAddSheet(SheetList SheetList, NestSheet Sheet) member.
        /// </summary>
        /// <param name="SheetList">
        /// The SheetList to process,.
        /// </param>
        /// <param name="Sheet">
        /// The NestSheet to process,.
        /// </param>
        [DispId((int)9)]
        void AfterAddSheet([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet);

        /// <summary>
        /// BeforeDeleteNestList(Nestlist Nestlist, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="Nestlist">
        /// The Nestlist to delete.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)10)]
        void BeforeDeleteNestList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// AfterDeleteNestList(Nestlist Nestlist) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        [DispId((int)11)]
        void AfterDeleteNestList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

        /// <summary>
        /// BeforeDeleteSheetList(SheetList SheetList, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="SheetList">
        /// SheetList.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)12)]
        void BeforeDeleteSheetList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// AfterDeleteSheetList(SheetList SheetList) member.
        /// </summary>
        /// <param name="SheetList">
        /// SheetList.
        /// </param>
        [DispId((int)13)]
        void AfterDeleteSheetList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList);

        /// <summary>
        /// BeforeAddFile(Nestlist Nestlist, ref  String FileName) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="FileName">
        /// String.
        /// </param>
        [DispId((int)14)]
        void BeforeAddFile([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string FileName);

        /// <summary>
        /// AfterAddFile(Nestlist Nestlist, String FileName, NestPart Part) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="FileName">
        /// String.
        /// </param>
        /// <param name="Part">
        /// The Part to process.
        /// </param>
        [DispId((int)15)]
        void AfterAddFile([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);

        /// <summary>
        /// BeforeDeletePart(Nestlist Nestlist, NestPart Part, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="Part">
        /// NestPart.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)16)]
        void BeforeDeletePart([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// AfterDeletePart(Nestlist Nestlist, NestPart Part) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="Part">
        /// NestPart.
        /// </param>
        [DispId((int)17)]
        void AfterDeletePart([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);

        /// <summary>
        /// BeforeOrderList(Nestlist Nestlist, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)18)]
        void BeforeOrderList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// AfterOrderList(Nestlist Nestlist) member.
        /// </summary>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        [DispId((int)19)]
        void AfterOrderList([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

        /// <summary>
        /// BeforePlacePart(NestPart Part, ref  Double x, ref  Double y, ref  Double Angle, ref  Int16 Mirror, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="Part">
        /// The Part to place.
        /// </param>
        /// <param name="x">
        /// Double.
        /// </param>
        /// <param name="y">
        /// Double.
        /// </param>
        /// <param name="Angle">
        /// Double.
        /// </param>
        /// <param name="Mirror">
        /// Int16.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)20)]
        void BeforePlacePart([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part, [System.Runtime.InteropServices.In] ref double x, [System.Runtime.InteropServices.In] ref double y, [System.Runtime.InteropServices.In] ref double Angle, [System.Runtime.InteropServices.In] ref short Mirror, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// AfterPlacePart(NestPart Part, IDispatch Paths, IDispatch InternalText) member.
        /// </summary>
        /// <param name="Part">
        /// NestPart.
        /// </param>
        /// <param name="Paths">
        /// IDispatch.
        /// </param>
        /// <param name="InternalText">
        /// IDispatch.
        /// </param>
        [DispId((int)21)]
        void AfterPlacePart([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object InternalText);

        /// <summary>
        /// BeforePlaceSheet(NestSheet Sheet, ref  Double x, ref  Double y, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="Sheet">
        /// The Sheet to place.
        /// </param>
        /// <param name="x">
        /// Double.
        /// </param>
        /// <param name="y">
        /// Double.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)22)]
        void BeforePlaceSheet([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet, [System.Runtime.InteropServices.In] ref double x, [System.Runtime.InteropServices.In] ref double y, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// AfterPlaceSheet(NestSheet Sheet, IDispatch Paths) member.
        /// </summary>
        /// <param name="Sheet">
        /// The Sheet to place.
        /// </param>
        /// <param name="Paths">
        /// IDispatch.
        /// </param>
        [DispId((int)23)]
        void AfterPlaceSheet([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths);

        /// <summary>
        /// BeforeDoNest(NestEngine Engine, Nestlist Nestlist, SheetList SheetList, ref  Int32 Cancel) member.
        /// </summary>
        /// <param name="Engine">
        /// The Engine used to do the Nest.
        /// </param>
        /// <param name="Nestlist">
        /// Nestlist.
        /// </param>
        /// <param name="SheetList">
        /// SheetList.
        /// </param>
        /// <param name="Cancel">
        /// Int32.
        /// </param>
        [DispId((int)24)]
        void BeforeDoNest([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestEngine Engine, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.OutAttribute()] ref int Cancel);

        /// <summary>
        /// NestingComplete(Nestlist Nestlist) member.
        /// </summary>
        /// <param name="Nestlist">
        /// The Nestlist that is being worked on.
        /// </param>
        [DispId((int)25)]
        void NestingComplete([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist);

        /// <summary>
        /// SheetComplete(NestSheet Sheet, IDispatch Paths) member.
        /// </summary>
        /// <param name="Sheet">
        /// The Sheet being processed.
        /// </param>
        /// <param name="Paths">
        /// IDispatch.
        /// </param>
        [DispId((int)26)]
        void SheetComplete([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Paths);

        /// <summary>
        /// PartConfigured(NestPart Part) member.
        /// </summary>
        /// <param name="Part">
        /// The Part that was configured.
        /// </param>
        [DispId((int)27)]
        void PartConfigured([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);
    }
}
