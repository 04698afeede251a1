using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Reflection;

namespace ACAMNESTLib
{
	/// <summary>
	/// This coclass wraps the interface INesting
	/// Part of Library ACAMNESTLib
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(2)]
	[Guid("57250022-AD47-4205-AA0D-9F8039C315B3")]
	[ComImport]
	[DefaultMember("Item")]
	public class NestingClass : INesting, Nesting, IEnumerable
	{
		/// <summary>
		/// DispId: -4
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
		public virtual extern IEnumerator GetEnumerator();

		/// <summary>
		/// DispId: 0
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="Index" Type="int">
		/// </param>
		[DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern Nestlist Item([In] int Index);

		/// <summary>
		/// DispId: 1
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="Name" Type="string">
		/// </param>
		[DispId(1)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern Nestlist NewNestList([In][MarshalAs(UnmanagedType.BStr)] string Name);

		/// <summary>
		/// DispId: 3
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="FileName" Type="string">
		/// </param>
		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void DeleteNestList([In][MarshalAs(UnmanagedType.BStr)] string FileName);

		/// <summary>
		/// DispId: 4
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(4)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern SheetList NewSheetList();

		/// <summary>
		/// DispId: 6
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="EventHandler" Type="NestEvents*">
		/// </param>
		[DispId(6)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterEventHandler([In][MarshalAs(UnmanagedType.Interface)] NestEvents EventHandler);

		/// <summary>
		/// DispId: 7
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="EventHandler" Type="int">
		/// </param>
		[DispId(7)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterCEventHandlerRemoved([In] int EventHandler);

		/// <summary>
		/// DispId: 8
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="App" Type="object">
		/// </param>
		/// 
		/// <param name="hInst" Type="int*">
		/// </param>
		[DispId(8)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void Init([In][MarshalAs(UnmanagedType.IDispatch)] object App, out int hInst);

		/// <summary>
		/// DispId: 9
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="FileName" Type="string">
		/// </param>
		[DispId(9)]
		[TypeLibFunc(64)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern NestData GetNestData([In][MarshalAs(UnmanagedType.BStr)] string FileName);

		/// <summary>
		/// DispId: 10
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(10)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern NestInformation GetNestInformation();

		/// <summary>
		/// DispId: 11
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="Nestlist" Type="Nestlist*">
		/// </param>
		/// 
		/// <param name="SheetList" Type="SheetList*">
		/// </param>
		[DispId(11)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern Nestlist Nest([In][MarshalAs(UnmanagedType.Interface)] Nestlist Nestlist, [In][MarshalAs(UnmanagedType.Interface)] SheetList SheetList);

		/// <summary>
		/// DispId: 12
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="Nestlist" Type="Nestlist*">
		/// </param>
		/// 
		/// <param name="SheetList" Type="SheetList*">
		/// </param>
		/// 
		/// <param name="Engine" Type="NestEngine*">
		/// </param>
		[DispId(12)]
		[TypeLibFunc(64)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern Nestlist NestUsingEngine([In][MarshalAs(UnmanagedType.Interface)] Nestlist Nestlist, [In][MarshalAs(UnmanagedType.Interface)] SheetList SheetList, [In][MarshalAs(UnmanagedType.Interface)] NestEngine Engine);

		/// <summary>
		/// DispId: 13
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(13)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern Nestlist NewTemporaryNestList();

		/// <summary>
		/// DispId: 14
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="EventHandler" Type="int">
		/// </param>
		[DispId(14)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterCEventHandlerRemoved([In] int EventHandler);

		/// <summary>
		/// DispId: 15
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="EventHandler" Type="NestEvents*">
		/// </param>
		[DispId(15)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterEventHandler([In][MarshalAs(UnmanagedType.Interface)] NestEvents EventHandler);

		/// <summary>
		/// DispId: 16
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="ExtensionHandler" Type="int">
		/// </param>
		[DispId(16)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterCExtensionHandlerRemoved([In] int ExtensionHandler);

		/// <summary>
		/// DispId: 17
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="ExtensionHandler" Type="int">
		/// </param>
		[DispId(17)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterCExtensionHandlerRemoved([In] int ExtensionHandler);

		/// <summary>
		/// DispId: 22
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="FileName" Type="string">
		/// </param>
		[DispId(22)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern Nestlist LoadNestList([In][MarshalAs(UnmanagedType.BStr)] string FileName);

		/// <summary>
		/// DispId: 23
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="ExtensionHandler" Type="NestingExtension*">
		/// </param>
		[DispId(23)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterExtensionHandler([In][MarshalAs(UnmanagedType.Interface)] NestingExtension ExtensionHandler);

		/// <summary>
		/// DispId: 24
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="ExtensionHandler" Type="NestingExtension*">
		/// </param>
		[DispId(24)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterExtensionHandler([In][MarshalAs(UnmanagedType.Interface)] NestingExtension ExtensionHandler);

		/// <summary>
		/// DispId: 25
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="EventHandler" Type="NestEvents*">
		/// </param>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(25)]
		[TypeLibFunc(64)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterDebugEventHandler([In][MarshalAs(UnmanagedType.Interface)] NestEvents EventHandler, [In] int DebugIndex);

		/// <summary>
		/// DispId: 26
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="EventHandler" Type="int">
		/// </param>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(26)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterDebugCEventHandler([In] int EventHandler, [In] int DebugIndex);

		/// <summary>
		/// DispId: 27
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(27)]
		[TypeLibFunc(64)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterDebugEventHandler([In] int DebugIndex);

		/// <summary>
		/// DispId: 28
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(28)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterDebugCEventHandler([In] int DebugIndex);

		/// <summary>
		/// DispId: 29
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="ExtensionHandler" Type="NestingExtension*">
		/// </param>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(29)]
		[TypeLibFunc(64)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterDebugExtensionHandler([In][MarshalAs(UnmanagedType.Interface)] NestingExtension ExtensionHandler, [In] int DebugIndex);

		/// <summary>
		/// DispId: 30
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="ExtensionHandler" Type="int">
		/// </param>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(30)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void RegisterDebugCExtensionHandler([In] int ExtensionHandler, [In] int DebugIndex);

		/// <summary>
		/// DispId: 31
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(31)]
		[TypeLibFunc(64)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterDebugExtensionHandler([In] int DebugIndex);

		/// <summary>
		/// DispId: 32
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="DebugIndex" Type="int">
		/// </param>
		[DispId(32)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void UnRegisterDebugCExtensionHandler([In] int DebugIndex);

		/// <summary>
		/// DispId: 33
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="Index" Type="int">
		/// </param>
		[DispId(33)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void DeleteNestListByIndex([In] int Index);

		/// <summary>
		/// DispId: 34
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(34)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void DeleteAllNestLists();

		/// <summary>
		/// DispId: 35
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="SheetPath" Type="object">
		/// </param>
		/// 
		/// <param name="Count" Type="int">
		/// </param>
		/// 
		/// <param name="Nestlist" Type="Nestlist*">
		/// </param>
		[DispId(35)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern Nestlist AutoNest([In][MarshalAs(UnmanagedType.IDispatch)] object SheetPath, [In] int Count, [In][MarshalAs(UnmanagedType.Interface)] Nestlist Nestlist);

		/// <summary>
		/// DispId: 37
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(37)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern NestEvents CreateEventHandler();

		/// <summary>
		/// DispId: 38
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(38)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern NestingExtension CreateExtensionHandler();

		/// <summary>
		/// DispId: 39
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="Drawing" Type="object">
		/// </param>
		[DispId(39)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern NestInformation GetNestInformationForDrawing([In][MarshalAs(UnmanagedType.IDispatch)] object Drawing);

		/// <summary>
		/// DispId: 42
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="pNestList" Type="Nestlist*">
		/// </param>
		/// 
		/// <param name="NewName" Type="string">
		/// </param>
		[DispId(42)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern bool IsNestListNameValid([In][MarshalAs(UnmanagedType.Interface)] Nestlist pNestList, [In][MarshalAs(UnmanagedType.BStr)] string NewName);

		/// <summary>
		/// DispId: 43
		/// Member of ACAMNEST.Nesting
		/// </summary>
		/// 
		/// <param name="min_x" Type="double">
		/// </param>
		/// 
		/// <param name="min_y" Type="double">
		/// </param>
		/// 
		/// <param name="Type" Type="OffcutType">
		/// </param>
		/// 
		/// <param name="apply_style" Type="bool">
		/// </param>
		/// 
		/// <param name="cut_side" Type="CutOffcutSide">
		/// </param>
		/// 
		/// <param name="style_full_path" Type="string">
		/// </param>
		[DispId(43)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern object MakeOffcuts([In] double min_x, [In] double min_y, [In] OffcutType Type, [In] bool apply_style, [In] CutOffcutSide cut_side, [In][MarshalAs(UnmanagedType.BStr)] string style_full_path);

		/// <summary>
		/// DispId: 44
		/// Member of ACAMNEST.Nesting
		/// </summary>
		[DispId(44)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern object FindOffcuts();

	}
}
