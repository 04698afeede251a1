/*
 * Routes calls on the INestingExtensionEvents interface to whichever delegates have been stored in
 * this sink's public fields. Each interface method checks its own delegate field and, if it is
 * set, calls it with the same arguments, so ref values the handler writes flow back to the caller.
 * If a field is null, the call does nothing and ref arguments come back exactly as they went in.
 * Fields can be assigned in any order after construction, and a handler only fires for calls made
 * after its field is set.
 */
namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None stops COM interop from generating a class interface, so COM callers
    /// reach this object only through the interfaces it implements; FHidden marks the type hidden
    /// in type library browsers.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class INestingExtensionEvents_SinkHelper : INestingExtensionEvents
    {
        /// <summary>
        /// Each delegate field pairs with one interface method below, and all start null; assigning
        /// one enables forwarding for that method only.
        /// </summary>
        public INestingExtensionEvents_ExtensionNameEventHandler m_ExtensionNameDelegate;
        public INestingExtensionEvents_GetExtensionHeadingEventHandler m_GetExtensionHeadingDelegate;
        public INestingExtensionEvents_GetExtensionCountEventHandler m_GetExtensionCountDelegate;
        public INestingExtensionEvents_GetExtensionTextEventHandler m_GetExtensionTextDelegate;
        public INestingExtensionEvents_GetExtensionStateEventHandler m_GetExtensionStateDelegate;
        public INestingExtensionEvents_SetExtensionStateEventHandler m_SetExtensionStateDelegate;
        public INestingExtensionEvents_GetExtensionEnabledEventHandler m_GetExtensionEnabledDelegate;
        public INestingExtensionEvents_GetExtensionDefaultConfigEventHandler m_GetExtensionDefaultConfigDelegate;
        public INestingExtensionEvents_GetExtensionSaveConfigEventHandler m_GetExtensionSaveConfigDelegate;
        public INestingExtensionEvents_ConfigListExtensionEventHandler m_ConfigListExtensionDelegate;
        public INestingExtensionEvents_ConfigPartExtensionEventHandler m_ConfigPartExtensionDelegate;
        public INestingExtensionEvents_GetExtensionTypeEventHandler m_GetExtensionTypeDelegate;
        public INestingExtensionEvents_HasUserConfigEventHandler m_HasUserConfigDelegate;
        public INestingExtensionEvents_ShowUserConfigEventHandler m_ShowUserConfigDelegate;
        /// <summary>
        /// The constructor sets this to 0, and no member of this class reads or changes it
        /// afterwards.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Being internal, only code in this assembly can create the sink, so outside callers
        /// cannot construct one directly.
        /// </summary>
        internal INestingExtensionEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ExtensionNameDelegate = null;
            this.m_GetExtensionHeadingDelegate = null;
            this.m_GetExtensionCountDelegate = null;
            this.m_GetExtensionTextDelegate = null;
            this.m_GetExtensionStateDelegate = null;
            this.m_SetExtensionStateDelegate = null;
            this.m_GetExtensionEnabledDelegate = null;
            this.m_GetExtensionDefaultConfigDelegate = null;
            this.m_GetExtensionSaveConfigDelegate = null;
            this.m_ConfigListExtensionDelegate = null;
            this.m_ConfigPartExtensionDelegate = null;
            this.m_GetExtensionTypeDelegate = null;
            this.m_HasUserConfigDelegate = null;
            this.m_ShowUserConfigDelegate = null;
        }

        /// <summary>
        /// When no handler is set, name is left untouched, so the caller keeps whatever string it
        /// passed in.
        /// </summary>
        public void ExtensionName(ref string name)
        {
            if (this.m_ExtensionNameDelegate != null)
            {
                this.m_ExtensionNameDelegate(ref name);
                return;
            }
        }

        public void GetExtensionHeading(ref string heading)
        {
            if (this.m_GetExtensionHeadingDelegate != null)
            {
                this.m_GetExtensionHeadingDelegate(ref heading);
                return;
            }
        }

        /// <summary>
        /// With no handler set, count keeps the caller's value: a caller that passes 0 reads back
        /// 0, which it may treat as zero entries.
        /// </summary>
        public void GetExtensionCount(ref int count)
        {
            if (this.m_GetExtensionCountDelegate != null)
            {
                this.m_GetExtensionCountDelegate(ref count);
                return;
            }
        }

        /// <summary>
        /// The index is passed to the handler as given; this method does no range check against the
        /// count reported above.
        /// </summary>
        public void GetExtensionText(int index, ref string text)
        {
            if (this.m_GetExtensionTextDelegate != null)
            {
                this.m_GetExtensionTextDelegate(index, ref text);
                return;
            }
        }

        /// <summary>
        /// The state is a short, and without a handler the caller's own value comes back unchanged.
        /// </summary>
        public void GetExtensionState(int index, ref short state)
        {
            if (this.m_GetExtensionStateDelegate != null)
            {
                this.m_GetExtensionStateDelegate(index, ref state);
                return;
            }
        }

        /// <summary>
        /// This call has no ref argument, so with no handler set the new state is silently dropped
        /// and nothing reports that it was ignored.
        /// </summary>
        public void SetExtensionState(int index, short state)
        {
            if (this.m_SetExtensionStateDelegate != null)
            {
                this.m_SetExtensionStateDelegate(index, state);
                return;
            }
        }

        /// <summary>
        /// Without a handler, enabled keeps the caller's incoming value, whether true or false.
        /// </summary>
        public void GetExtensionEnabled(int index, ref bool enabled)
        {
            if (this.m_GetExtensionEnabledDelegate != null)
            {
                this.m_GetExtensionEnabledDelegate(index, ref enabled);
                return;
            }
        }

        public void GetExtensionDefaultConfig(ref string config)
        {
            if (this.m_GetExtensionDefaultConfigDelegate != null)
            {
                this.m_GetExtensionDefaultConfigDelegate(ref config);
                return;
            }
        }

        public void GetExtensionSaveConfig(ref string config)
        {
            if (this.m_GetExtensionSaveConfigDelegate != null)
            {
                this.m_GetExtensionSaveConfigDelegate(ref config);
                return;
            }
        }

        /// <summary>
        /// The list and config are handed to the handler as received; a null list or config reaches
        /// the handler unchecked.
        /// </summary>
        public void ConfigListExtension(Nestlist list, string config)
        {
            if (this.m_ConfigListExtensionDelegate != null)
            {
                this.m_ConfigListExtensionDelegate(list, config);
                return;
            }
        }

        public void ConfigPartExtension(NestPart part, string config)
        {
            if (this.m_ConfigPartExtensionDelegate != null)
            {
                this.m_ConfigPartExtensionDelegate(part, config);
                return;
            }
        }

        /// <summary>
        /// Without a handler, type stays whatever ExtensionType value the caller passed in.
        /// </summary>
        public void GetExtensionType(ref ExtensionType type)
        {
            if (this.m_GetExtensionTypeDelegate != null)
            {
                this.m_GetExtensionTypeDelegate(ref type);
                return;
            }
        }

        /// <summary>
        /// Without a handler, hasConfig keeps the caller's incoming value, so it does not default
        /// to false here.
        /// </summary>
        public void HasUserConfig(ref bool hasConfig)
        {
            if (this.m_HasUserConfigDelegate != null)
            {
                this.m_HasUserConfigDelegate(ref hasConfig);
                return;
            }
        }

        /// <summary>
        /// With no handler set, this call returns at once and nothing is shown.
        /// </summary>
        public void ShowUserConfig()
        {
            if (this.m_ShowUserConfigDelegate != null)
            {
                this.m_ShowUserConfigDelegate();
                return;
            }
        }
    }
}
