/*
 * Declares how callers subscribe to the extension callbacks the server raises. These cover the
 * name, heading, count, text, state, enablement, default and saved config, list and part
 * configuration, type, and the user config check and dialog. Every callback has an add_ and a
 * remove_ method that take the same delegate type. A caller calls these methods directly, because
 * += and -= have no event to bind to here.
 */
namespace ACAMNESTLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Event view of the INestingExtensionEvents source interface, served by
    /// INestingExtensionEvents_EventProvider. The provider subscribes through plain add_ and
    /// remove_ methods, not C# events, so the interface names those methods.
    /// </summary>
    [ComEventInterface(typeof(INestingExtensionEvents), typeof(INestingExtensionEvents_EventProvider))]
    [TypeLibType((short) 16)]
    [ComVisible(false)]
    public interface INestingExtensionEvents_Event
    {
        /// <summary>
        /// Each add_ is followed by its remove_. The provider implements this interface, so it must
        /// supply both methods of every pair.
        /// </summary>
        void add_ExtensionName(INestingExtensionEvents_ExtensionNameEventHandler handler);
        void remove_ExtensionName(INestingExtensionEvents_ExtensionNameEventHandler handler);
        void add_GetExtensionHeading(INestingExtensionEvents_GetExtensionHeadingEventHandler handler);
        void remove_GetExtensionHeading(INestingExtensionEvents_GetExtensionHeadingEventHandler handler);
        void add_GetExtensionCount(INestingExtensionEvents_GetExtensionCountEventHandler handler);
        void remove_GetExtensionCount(INestingExtensionEvents_GetExtensionCountEventHandler handler);
        void add_GetExtensionText(INestingExtensionEvents_GetExtensionTextEventHandler handler);
        void remove_GetExtensionText(INestingExtensionEvents_GetExtensionTextEventHandler handler);
        /// <summary>
        /// State reading and state setting are separate callbacks with separate delegate types, so
        /// subscribing to one does not subscribe to the other.
        /// </summary>
        void add_GetExtensionState(INestingExtensionEvents_GetExtensionStateEventHandler handler);
        void remove_GetExtensionState(INestingExtensionEvents_GetExtensionStateEventHandler handler);
        void add_SetExtensionState(INestingExtensionEvents_SetExtensionStateEventHandler handler);
        void remove_SetExtensionState(INestingExtensionEvents_SetExtensionStateEventHandler handler);
        void add_GetExtensionEnabled(INestingExtensionEvents_GetExtensionEnabledEventHandler handler);
        void remove_GetExtensionEnabled(INestingExtensionEvents_GetExtensionEnabledEventHandler handler);
        /// <summary>
        /// Default config and saved config are also separate callbacks, each added on its own.
        /// </summary>
        void add_GetExtensionDefaultConfig(INestingExtensionEvents_GetExtensionDefaultConfigEventHandler handler);
        void remove_GetExtensionDefaultConfig(INestingExtensionEvents_GetExtensionDefaultConfigEventHandler handler);
        void add_GetExtensionSaveConfig(INestingExtensionEvents_GetExtensionSaveConfigEventHandler handler);
        void remove_GetExtensionSaveConfig(INestingExtensionEvents_GetExtensionSaveConfigEventHandler handler);
        /// <summary>
        /// List configuration and part configuration are separate callbacks; a handler has to be
        /// added for each one it should receive.
        /// </summary>
        void add_ConfigListExtension(INestingExtensionEvents_ConfigListExtensionEventHandler handler);
        void remove_ConfigListExtension(INestingExtensionEvents_ConfigListExtensionEventHandler handler);
        void add_ConfigPartExtension(INestingExtensionEvents_ConfigPartExtensionEventHandler handler);
        void remove_ConfigPartExtension(INestingExtensionEvents_ConfigPartExtensionEventHandler handler);
        void add_GetExtensionType(INestingExtensionEvents_GetExtensionTypeEventHandler handler);
        void remove_GetExtensionType(INestingExtensionEvents_GetExtensionTypeEventHandler handler);
        /// <summary>
        /// HasUserConfig and ShowUserConfig are separate subscriptions, so adding a handler for the
        /// check does not add one for the dialog.
        /// </summary>
        void add_HasUserConfig(INestingExtensionEvents_HasUserConfigEventHandler handler);
        void remove_HasUserConfig(INestingExtensionEvents_HasUserConfigEventHandler handler);
        void add_ShowUserConfig(INestingExtensionEvents_ShowUserConfigEventHandler handler);
        void remove_ShowUserConfig(INestingExtensionEvents_ShowUserConfigEventHandler handler);
    }
}
