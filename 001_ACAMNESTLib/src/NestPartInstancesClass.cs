using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Reflection;

namespace ACAMNESTLib
{
	/// <summary>
	/// This coclass wraps the interface INestPartInstances
	/// Part of Library ACAMNESTLib
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(2)]
	[Guid("4BCC51A8-6934-4B04-BE49-E105CE847FA8")]
	[ComImport]
	[DefaultMember("Item")]
	public class NestPartInstancesClass : INestPartInstances, NestPartInstances, IEnumerable
	{
		/// <summary>
		/// DispId: -4
		/// Member of ACAMNEST.NestPartInstances
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
		public virtual extern IEnumerator GetEnumerator();

		/// <summary>
		/// DispId: 0
		/// Member of ACAMNEST.NestPartInstances
		/// </summary>
		/// 
		/// <param name="Index" Type="int">
		/// </param>
		[DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern NestPartInstance Item([In] int Index);

		/// <summary>
		/// DispId: 2
		/// Member of ACAMNEST.NestPartInstances
		/// </summary>
		/// 
		/// <param name="Data" Type="int">
		/// </param>
		/// 
		/// <param name="SheetNum" Type="int">
		/// </param>
		/// 
		/// <param name="PartName" Type="string">
		/// </param>
		/// 
		/// <param name="Drawing" Type="object">
		/// </param>
		[DispId(2)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void InitRemoved([In] int Data, [In] int SheetNum, [In][MarshalAs(UnmanagedType.BStr)] string PartName, [In][MarshalAs(UnmanagedType.IDispatch)] object Drawing);

	}

	/// <summary>
	/// Part of Library ACAMNESTLib
	/// </summary>
	public enum NestPartPreviewFlags : int
	{
		/// <summary>
		/// Values are single bits meant to be OR-ed, so 1 | 2 = 3 selects both kinds of text. The
		/// enum carries no Flags attribute, so ToString on a combined value gives the number
		/// instead of member names.
		/// </summary>
		nestPartPreviewPartText = 1,
		/// <summary>
		/// Keep this a power of two distinct from nestPartPreviewPartText so combined values stay
		/// decodable. It shares its numbers with NestSheetPreviewFlags, but the enums are separate
		/// types.
		/// </summary>
		nestPartPreviewPartIDText = 2,
	}
}
