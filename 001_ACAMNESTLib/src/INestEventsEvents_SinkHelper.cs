namespace ACAMNESTLib
{


    /// <summary>
    /// The COM event source calls into this class through the INestEventsEvents interface only, so
    /// no class interface is generated for it, and the type is hidden from type-library browsers.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)))]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(global::System.Runtime.InteropServices.ClassInterfaceType.None)))]
    public sealed class INestEventsEvents_SinkHelper : INestEventsEvents
    {

        /// <summary>
        /// There is one delegate field for each event. A field left null means that event is
        /// accepted and then ignored, because every handler method below checks for null before it
        /// calls the delegate.
        /// </summary>
        public INestEventsEvents_DoNothingEverEventHandler m_DoNothingEverDelegate;

        public INestEventsEvents_BeforeNewNestListEventHandler m_BeforeNewNestListDelegate;

        public INestEventsEvents_AfterNewNestListEventHandler m_AfterNewNestListDelegate;

        public INestEventsEvents_BeforeNewSheetListEventHandler m_BeforeNewSheetListDelegate;

        public INestEventsEvents_AfterNewSheetListEventHandler m_AfterNewSheetListDelegate;

        public INestEventsEvents_BeforeAddPartEventHandler m_BeforeAddPartDelegate;

        public INestEventsEvents_AfterAddPartEventHandler m_AfterAddPartDelegate;

        public INestEventsEvents_BeforeAddSheetEventHandler m_BeforeAddSheetDelegate;

        public INestEventsEvents_AfterAddSheetEventHandler m_AfterAddSheetDelegate;

        public INestEventsEvents_BeforeDeleteNestListEventHandler m_BeforeDeleteNestListDelegate;

        public INestEventsEvents_AfterDeleteNestListEventHandler m_AfterDeleteNestListDelegate;

        public INestEventsEvents_BeforeDeleteSheetListEventHandler m_BeforeDeleteSheetListDelegate;

        public INestEventsEvents_AfterDeleteSheetListEventHandler m_AfterDeleteSheetListDelegate;

        public INestEventsEvents_BeforeAddFileEventHandler m_BeforeAddFileDelegate;

        public INestEventsEvents_AfterAddFileEventHandler m_AfterAddFileDelegate;

        public INestEventsEvents_BeforeDeletePartEventHandler m_BeforeDeletePartDelegate;

        public INestEventsEvents_AfterDeletePartEventHandler m_AfterDeletePartDelegate;

        public INestEventsEvents_BeforeOrderListEventHandler m_BeforeOrderListDelegate;

        public INestEventsEvents_AfterOrderListEventHandler m_AfterOrderListDelegate;

        public INestEventsEvents_BeforePlacePartEventHandler m_BeforePlacePartDelegate;

        public INestEventsEvents_AfterPlacePartEventHandler m_AfterPlacePartDelegate;

        public INestEventsEvents_BeforePlaceSheetEventHandler m_BeforePlaceSheetDelegate;

        public INestEventsEvents_AfterPlaceSheetEventHandler m_AfterPlaceSheetDelegate;

        public INestEventsEvents_BeforeDoNestEventHandler m_BeforeDoNestDelegate;

        public INestEventsEvents_NestingCompleteEventHandler m_NestingCompleteDelegate;

        public INestEventsEvents_SheetCompleteEventHandler m_SheetCompleteDelegate;

        public INestEventsEvents_PartConfiguredEventHandler m_PartConfiguredDelegate;

        /// <summary>
        /// Holds the connection cookie for this sink. It stays 0 until a connection is made, and
        /// the same value is needed later to disconnect this exact sink, so it must not be
        /// overwritten while connected.
        /// </summary>
        public int m_dwCookie;

        // 
        // This function is called by RCW when it receives a "DoNothingEver" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void DoNothingEver()
        {
            // A null delegate is a normal state, not an error. Events that arrive with no
            // registered handler return at once, and the COM caller sees a successful call.
            if ((this.m_DoNothingEverDelegate != null))
            {
                // Any exception thrown by a handler is not caught here, so it passes back through
                // the interop layer to the COM caller.
                this.m_DoNothingEverDelegate();
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeNewNestList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeNewNestList(ref string nestId)
        {
            if ((this.m_BeforeNewNestListDelegate != null))
            {
                // nestId is passed by reference, so whatever the handler writes back is the value
                // the engine receives when this call returns.
                this.m_BeforeNewNestListDelegate(ref nestId);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterNewNestList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterNewNestList(Nestlist nestlist)
        {
            if ((this.m_AfterNewNestListDelegate != null))
            {
                this.m_AfterNewNestListDelegate(nestlist);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeNewSheetList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeNewSheetList(ref string sheetId)
        {
            if ((this.m_BeforeNewSheetListDelegate != null))
            {
                this.m_BeforeNewSheetListDelegate(ref sheetId);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterNewSheetList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterNewSheetList(SheetList sheetlist)
        {
            if ((this.m_AfterNewSheetListDelegate != null))
            {
                this.m_AfterNewSheetListDelegate(sheetlist);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeAddPart" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeAddPart(Nestlist nestlist, object partFile)
        {
            if ((this.m_BeforeAddPartDelegate != null))
            {
                // partFile is typed as object, so the handler must check its runtime type before
                // using it. That type depends on what the engine sends and is not fixed by this
                // signature.
                this.m_BeforeAddPartDelegate(nestlist, partFile);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterAddPart" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterAddPart(Nestlist nestlist, NestPart newPart)
        {
            if ((this.m_AfterAddPartDelegate != null))
            {
                this.m_AfterAddPartDelegate(nestlist, newPart);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeAddSheet" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeAddSheet(SheetList sheetlist, object sheet, ref int quantity)
        {
            if ((this.m_BeforeAddSheetDelegate != null))
            {
                // quantity goes by reference, so the handler can change how many sheets are added.
                // With no handler, the engine's value comes back unchanged.
                this.m_BeforeAddSheetDelegate(sheetlist, sheet, ref quantity);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterAddSheet" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterAddSheet(SheetList sheetlist, NestSheet nestSheet)
        {
            if ((this.m_AfterAddSheetDelegate != null))
            {
                this.m_AfterAddSheetDelegate(sheetlist, nestSheet);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeDeleteNestList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeDeleteNestList(Nestlist nestlist, ref int cancel)
        {
            if ((this.m_BeforeDeleteNestListDelegate != null))
            {
                // cancel is an int rather than a bool and is passed by reference. The handler
                // signals cancellation by writing to it. With no handler, cancel keeps whatever
                // value the engine passed in.
                this.m_BeforeDeleteNestListDelegate(nestlist, ref cancel);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterDeleteNestList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterDeleteNestList(Nestlist nestlist)
        {
            if ((this.m_AfterDeleteNestListDelegate != null))
            {
                this.m_AfterDeleteNestListDelegate(nestlist);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeDeleteSheetList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeDeleteSheetList(SheetList sheetlist, ref int cancel)
        {
            if ((this.m_BeforeDeleteSheetListDelegate != null))
            {
                // This works the same as the nest-list delete: the handler may write to cancel to
                // stop the sheet list from being deleted.
                this.m_BeforeDeleteSheetListDelegate(sheetlist, ref cancel);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterDeleteSheetList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterDeleteSheetList(SheetList sheetlist)
        {
            if ((this.m_AfterDeleteSheetListDelegate != null))
            {
                this.m_AfterDeleteSheetListDelegate(sheetlist);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeAddFile" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeAddFile(Nestlist nestlist, ref string filePath)
        {
            if ((this.m_BeforeAddFileDelegate != null))
            {
                // filePath goes by reference, so the handler can redirect which file the engine
                // adds before the add happens.
                this.m_BeforeAddFileDelegate(nestlist, ref filePath);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterAddFile" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterAddFile(Nestlist nestlist, string filePath, NestPart newPart)
        {
            if ((this.m_AfterAddFileDelegate != null))
            {
                this.m_AfterAddFileDelegate(nestlist, filePath, newPart);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeDeletePart" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeDeletePart(Nestlist nestlist, NestPart part, ref int cancel)
        {
            if ((this.m_BeforeDeletePartDelegate != null))
            {
                // The part is passed along with cancel, so the handler can inspect it and then
                // veto this one deletion by writing to cancel.
                this.m_BeforeDeletePartDelegate(nestlist, part, ref cancel);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterDeletePart" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterDeletePart(Nestlist nestlist, NestPart part)
        {
            if ((this.m_AfterDeletePartDelegate != null))
            {
                this.m_AfterDeletePartDelegate(nestlist, part);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeOrderList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeOrderList(Nestlist nestlist, ref int cancel)
        {
            if ((this.m_BeforeOrderListDelegate != null))
            {
                // cancel is returned to the engine after the handler runs, and lets the handler
                // stop the list from being ordered.
                this.m_BeforeOrderListDelegate(nestlist, ref cancel);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterOrderList" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterOrderList(Nestlist nestlist)
        {
            if ((this.m_AfterOrderListDelegate != null))
            {
                this.m_AfterOrderListDelegate(nestlist);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforePlacePart" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforePlacePart(
                    NestPart part, ref double x, ref double y, ref double rot, ref 
                    short flip, ref int cancel)
        {
            if ((this.m_BeforePlacePartDelegate != null))
            {
                // All five placement values and cancel go by reference. The handler may move,
                // rotate or flip the part, or cancel the placement. Values it leaves alone return
                // unchanged.
                this.m_BeforePlacePartDelegate(part, ref x, ref y, ref rot, ref flip, ref cancel);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterPlacePart" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterPlacePart(NestPart part, object xPlaced, object yPlaced)
        {
            if ((this.m_AfterPlacePartDelegate != null))
            {
                // xPlaced and yPlaced arrive as object, not double. The handler must convert them
                // itself and cannot assume their type from this signature.
                this.m_AfterPlacePartDelegate(part, xPlaced, yPlaced);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforePlaceSheet" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforePlaceSheet(NestSheet sheet, ref double x, ref double y, ref int cancel)
        {
            if ((this.m_BeforePlaceSheetDelegate != null))
            {
                // x, y and cancel go by reference, so the handler may change where the sheet goes
                // or refuse the placement.
                this.m_BeforePlaceSheetDelegate(sheet, ref x, ref y, ref cancel);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "AfterPlaceSheet" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void AfterPlaceSheet(NestSheet sheet, object heightPlaced)
        {
            if ((this.m_AfterPlaceSheetDelegate != null))
            {
                // heightPlaced arrives as object, so the handler is responsible for converting it
                // to a number.
                this.m_AfterPlaceSheetDelegate(sheet, heightPlaced);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "BeforeDoNest" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void BeforeDoNest(NestEngine engine, Nestlist nestlist, SheetList sheetlist, 
                    ref int cancel)
        {
            if ((this.m_BeforeDoNestDelegate != null))
            {
                // This is the last point at which the whole run can be stopped. The handler
                // receives the engine and both lists, and may write to cancel before nesting
                // starts.
                this.m_BeforeDoNestDelegate(engine, nestlist, sheetlist, ref cancel);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "NestingComplete" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void NestingComplete(Nestlist nestlist)
        {
            if ((this.m_NestingCompleteDelegate != null))
            {
                this.m_NestingCompleteDelegate(nestlist);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "SheetComplete" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void SheetComplete(NestSheet sheet, object height)
        {
            if ((this.m_SheetCompleteDelegate != null))
            {
                // height arrives as object, the same way as in AfterPlaceSheet, so it needs the
                // same conversion in the handler.
                this.m_SheetCompleteDelegate(sheet, height);
            }

            else
            {
                return;
            }
        }

        // 
        // This function is called by RCW when it receives a "PartConfigured" COM event
        // from the COM connectable object.  RCW intercepts the call and calls this function.
        // 
        public void PartConfigured(NestPart part)
        {
            if ((this.m_PartConfiguredDelegate != null))
            {
                this.m_PartConfiguredDelegate(part);
            }

            else
            {
                return;
            }
        }

        /// <summary>
        /// Every field is set to its default explicitly, so a new sink starts out disconnected
        /// (cookie 0) and with no handlers. Internal access means only this assembly can create
        /// sinks.
        /// </summary>
        internal INestEventsEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_DoNothingEverDelegate = null;
            this.m_BeforeNewNestListDelegate = null;
            this.m_AfterNewNestListDelegate = null;
            this.m_BeforeNewSheetListDelegate = null;
            this.m_AfterNewSheetListDelegate = null;
            this.m_BeforeAddPartDelegate = null;
            this.m_AfterAddPartDelegate = null;
            this.m_BeforeAddSheetDelegate = null;
            this.m_AfterAddSheetDelegate = null;
            this.m_BeforeDeleteNestListDelegate = null;
            this.m_AfterDeleteNestListDelegate = null;
            this.m_BeforeDeleteSheetListDelegate = null;
            this.m_AfterDeleteSheetListDelegate = null;
            this.m_BeforeAddFileDelegate = null;
            this.m_AfterAddFileDelegate = null;
            this.m_BeforeDeletePartDelegate = null;
            this.m_AfterDeletePartDelegate = null;
            this.m_BeforeOrderListDelegate = null;
            this.m_AfterOrderListDelegate = null;
            this.m_BeforePlacePartDelegate = null;
            this.m_AfterPlacePartDelegate = null;
            this.m_BeforePlaceSheetDelegate = null;
            this.m_AfterPlaceSheetDelegate = null;
            this.m_BeforeDoNestDelegate = null;
            this.m_NestingCompleteDelegate = null;
            this.m_SheetCompleteDelegate = null;
            this.m_PartConfiguredDelegate = null;
        }
    }
}
