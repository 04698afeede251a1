/*
 * Declares a dispatch-only event interface whose members report an extension's name, heading,
 * entry count, per-Id text, state and enabled flag, configuration strings, type and user
 * configuration. Because it is InterfaceIsIDispatch, calls are matched by DispId through
 * IDispatch::Invoke, not by member order. Most members return their data through [In][Out] ref
 * parameters rather than return values. A ComVisible(false) delegate with the same signature
 * follows each method, so managed handlers can be bound to each callback without being exported to
 * COM.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[Guid("F2339392-DB43-4B6C-95CF-D67B51B577AF")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface INestingExtensionEvents
	{
		/// <summary>
		/// An [In][Out] ref parameter sends the caller's current value in and copies the
		/// implementation's value back. A handler that never assigns it leaves the caller's value
		/// as it was.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1)]
		void ExtensionName([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Name);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(2)]
		void GetExtensionHeading([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Heading);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(3)]
		void GetExtensionCount([In][Out] ref int Count);

		/// <summary>
		/// GetExtensionText, GetExtensionState, SetExtensionState and GetExtensionEnabled all take
		/// the same int Id key. State is a 16-bit short, so the get and set pair carries values
		/// from -32768 to 32767.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(4)]
		void GetExtensionText([In] int Id, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Text);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(5)]
		void GetExtensionState([In] int Id, [In][Out] ref short State);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(6)]
		void SetExtensionState([In] int Id, [In] short State);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(7)]
		void GetExtensionEnabled([In] int Id, [In][Out] ref bool Enabled);

		/// <summary>
		/// The default and save configuration getters each fill a BSTR. ConfigListExtension and
		/// ConfigPartExtension each receive a ConfigString together with the Nestlist or NestPart
		/// it applies to.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(8)]
		void GetExtensionDefaultConfig([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ConfigString);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(9)]
		void GetExtensionSaveConfig([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ConfigString);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(10)]
		void ConfigListExtension([In][MarshalAs(UnmanagedType.Interface)] Nestlist list, [In][MarshalAs(UnmanagedType.BStr)] string ConfigString);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(11)]
		void ConfigPartExtension([In][MarshalAs(UnmanagedType.Interface)] NestPart Part, [In][MarshalAs(UnmanagedType.BStr)] string ConfigString);

		/// <summary>
		/// ExtType is an enum passed by reference, so the handler overwrites the caller's
		/// ExtensionType value in place.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(12)]
		void GetExtensionType([In][Out] ref ExtensionType ExtType);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(13)]
		void HasUserConfig([In][Out] ref bool HasConfig);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(14)]
		void ShowUserConfig();
	}
	/// <summary>
	/// Each delegate repeats its method's parameters and MarshalAs attributes exactly, so that a
	/// handler binds to the matching callback. Any change to a method must be mirrored in its
	/// delegate.
	/// </summary>
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_ExtensionNameEventHandler([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Name);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionHeadingEventHandler([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Heading);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionCountEventHandler([In][Out] ref int Count);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionTextEventHandler([In] int Id, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Text);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionStateEventHandler([In] int Id, [In][Out] ref short State);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_SetExtensionStateEventHandler([In] int Id, [In] short State);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionEnabledEventHandler([In] int Id, [In][Out] ref bool Enabled);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionDefaultConfigEventHandler([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ConfigString);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionSaveConfigEventHandler([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ConfigString);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_ConfigListExtensionEventHandler([In][MarshalAs(UnmanagedType.Interface)] Nestlist list, [In][MarshalAs(UnmanagedType.BStr)] string ConfigString);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_ConfigPartExtensionEventHandler([In][MarshalAs(UnmanagedType.Interface)] NestPart Part, [In][MarshalAs(UnmanagedType.BStr)] string ConfigString);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_GetExtensionTypeEventHandler([In][Out] ref ExtensionType ExtType);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_HasUserConfigEventHandler([In][Out] ref bool HasConfig);
	[ComVisible(false)]
    public delegate void INestingExtensionEvents_ShowUserConfigEventHandler();
}
