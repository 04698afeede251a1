/*
 * Declares the COM dual interface through which managed code drives a nesting service. Through it
 * a caller creates, loads, indexes and deletes Nestlist objects, builds a SheetList, and passes
 * both to Nest or NestUsingEngine, which return a Nestlist. Event and extension handlers are
 * attached by Register calls and detached by the matching UnRegister calls; the debug variants are
 * keyed by an int index. Each member is an InternalCall stub, so the runtime forwards the call to
 * the COM object behind the interface. Strings cross as BSTR and the object parameters as
 * IDispatch.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
	/// <summary>
	/// ComImport dual interfaces are bound to vtable slots in declaration order, so members must
	/// not be reordered, added or removed unless the server matches. The Guid and DispIds must also
	/// match the server's type library for late-bound callers.
	/// </summary>
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
	[Guid("31DEE408-CC4F-44A8-87AC-C1C8770CA018")]
	[DefaultMember("Item")]
	public interface INesting : IEnumerable
	{
		/// <summary>
		/// DispId -4 is the standard DISPID_NEWENUM. The custom marshaler wraps the server's
		/// IEnumVARIANT as an IEnumerator, which is what lets foreach walk the collection.
		/// </summary>
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[DispId(-4)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new IEnumerator GetEnumerator();

		/// <summary>
		/// DispId 0 is DISPID_VALUE and DefaultMember names Item, so late-bound callers can index
		/// the object directly, with nesting(1) calling Item(1). The server decides which Index
		/// values are valid.
		/// </summary>
		[DispId(0)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Nestlist Item([In] int Index);

		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Nestlist NewNestList([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeleteNestList([In][MarshalAs(UnmanagedType.BStr)] string FileName);

		[DispId(4)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		SheetList NewSheetList();

		/// <summary>
		/// Pair each registration with UnRegisterEventHandler on the same NestEvents object.
		/// CreateEventHandler is the member here that yields a NestEvents instance.
		/// </summary>
		[DispId(6)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RegisterEventHandler([In][MarshalAs(UnmanagedType.Interface)] NestEvents EventHandler);

		[DispId(7)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		void RegisterCEventHandlerRemoved([In] int EventHandler);

		/// <summary>
		/// FRestricted hides Init from late-bound scripting clients. The host application goes in
		/// as an IDispatch, and an int comes back through hInst.
		/// </summary>
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[DispId(8)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Init([In][MarshalAs(UnmanagedType.IDispatch)] object App, out int hInst);

		[DispId(9)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		NestData GetNestData([In][MarshalAs(UnmanagedType.BStr)] string FileName);

		[DispId(10)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		NestInformation GetNestInformation();

		/// <summary>
		/// Among the members here, the Nestlist argument comes from NewNestList,
		/// NewTemporaryNestList or LoadNestList, and the SheetList comes from NewSheetList. The
		/// server decides whether the returned Nestlist is the argument itself.
		/// </summary>
		[DispId(11)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Nestlist Nest([In][MarshalAs(UnmanagedType.Interface)] Nestlist Nestlist, [In][MarshalAs(UnmanagedType.Interface)] SheetList SheetList);

		[DispId(12)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Nestlist NestUsingEngine([In][MarshalAs(UnmanagedType.Interface)] Nestlist Nestlist, [In][MarshalAs(UnmanagedType.Interface)] SheetList SheetList, [In][MarshalAs(UnmanagedType.Interface)] NestEngine Engine);

		[DispId(13)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		Nestlist NewTemporaryNestList();

		[DispId(14)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		void UnRegisterCEventHandlerRemoved([In] int EventHandler);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(15)]
		void UnRegisterEventHandler([In][MarshalAs(UnmanagedType.Interface)] NestEvents EventHandler);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[DispId(16)]
		void RegisterCExtensionHandlerRemoved([In] int ExtensionHandler);

		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[DispId(17)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void UnRegisterCExtensionHandlerRemoved([In] int ExtensionHandler);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(22)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Nestlist LoadNestList([In][MarshalAs(UnmanagedType.BStr)] string FileName);

		[DispId(23)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RegisterExtensionHandler([In][MarshalAs(UnmanagedType.Interface)] NestingExtension ExtensionHandler);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(24)]
		void UnRegisterExtensionHandler([In][MarshalAs(UnmanagedType.Interface)] NestingExtension ExtensionHandler);

		/// <summary>
		/// The debug UnRegister counterparts take only DebugIndex, so the caller must keep that
		/// same index value to detach the handler later.
		/// </summary>
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[DispId(25)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RegisterDebugEventHandler([In][MarshalAs(UnmanagedType.Interface)] NestEvents EventHandler, [In] int DebugIndex);

		[DispId(26)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RegisterDebugCEventHandler([In] int EventHandler, [In] int DebugIndex);

		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[DispId(27)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void UnRegisterDebugEventHandler([In] int DebugIndex);

		[DispId(28)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		void UnRegisterDebugCEventHandler([In] int DebugIndex);

		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[DispId(29)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RegisterDebugExtensionHandler([In][MarshalAs(UnmanagedType.Interface)] NestingExtension ExtensionHandler, [In] int DebugIndex);

		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[DispId(30)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RegisterDebugCExtensionHandler([In] int ExtensionHandler, [In] int DebugIndex);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[DispId(31)]
		void UnRegisterDebugExtensionHandler([In] int DebugIndex);

		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(32)]
		void UnRegisterDebugCExtensionHandler([In] int DebugIndex);

		[DispId(33)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeleteNestListByIndex([In] int Index);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(34)]
		void DeleteAllNestLists();

		/// <summary>
		/// SheetPath is marshalled as IDispatch, so it must be a COM-visible object, not a plain
		/// string.
		/// </summary>
		[DispId(35)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Nestlist AutoNest([In][MarshalAs(UnmanagedType.IDispatch)] object SheetPath, [In] int Count, [In][MarshalAs(UnmanagedType.Interface)] Nestlist Nestlist);

		[DispId(37)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		NestEvents CreateEventHandler();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(38)]
		[return: MarshalAs(UnmanagedType.Interface)]
		NestingExtension CreateExtensionHandler();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(39)]
		NestInformation GetNestInformationForDrawing([In][MarshalAs(UnmanagedType.IDispatch)] object Drawing);

		/// <summary>
		/// By default in COM interop, the bool result crosses as VARIANT_BOOL.
		/// </summary>
		[DispId(42)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool IsNestListNameValid([In][MarshalAs(UnmanagedType.Interface)] Nestlist pNestList, [In][MarshalAs(UnmanagedType.BStr)] string NewName);

		/// <summary>
		/// MakeOffcuts and FindOffcuts both return a bare IDispatch object, so callers must cast
		/// the result or late-bind to it.
		/// </summary>
		[DispId(43)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object MakeOffcuts([In] double min_x, [In] double min_y, [In] OffcutType Type, [In] bool apply_style, [In] CutOffcutSide cut_side, [In][MarshalAs(UnmanagedType.BStr)] string style_full_path);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(44)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object FindOffcuts();
	}
}
