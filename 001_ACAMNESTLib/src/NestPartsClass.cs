using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Reflection;

namespace ACAMNESTLib
{
	/// <summary>
	/// This coclass wraps the interface INestParts
	/// Part of Library ACAMNESTLib
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(2)]
	[Guid("12FFBF81-08E5-4038-A2CD-C952A262C7FD")]
	[ComImport]
	[DefaultMember("Item")]
	public class NestPartsClass : INestParts, NestParts, IEnumerable
	{
		/// <summary>
		/// DispId: -4
		/// Member of ACAMNEST.NestParts
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
		public virtual extern IEnumerator GetEnumerator();

		/// <summary>
		/// DispId: 0
		/// Member of ACAMNEST.NestParts
		/// </summary>
		/// 
		/// <param name="Index" Type="VARIANT">
		/// </param>
		[DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern NestPart Item([In][MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId: 2
		/// Member of ACAMNEST.NestParts
		/// </summary>
		/// 
		/// <param name="FileName" Type="string">
		/// </param>
		[DispId(2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void SaveInfo([In][MarshalAs(UnmanagedType.BStr)] string FileName);

		/// <summary>
		/// DispId: 3
		/// Member of ACAMNEST.NestParts
		/// </summary>
		/// 
		/// <param name="Data" Type="int">
		/// </param>
		/// 
		/// <param name="Drawing" Type="object">
		/// </param>
		[DispId(3)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void InitRemoved([In] int Data, [In][MarshalAs(UnmanagedType.IDispatch)] object Drawing);

	}
}
