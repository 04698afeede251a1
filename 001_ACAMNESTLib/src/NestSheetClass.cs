using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
	/// <summary>
	/// This coclass wraps the interface INestSheet
	/// Part of Library ACAMNESTLib
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(2)]
	[Guid("00406E2C-CFE4-4A81-A05E-7445826669B5")]
	[ComImport]
	public class NestSheetClass : INestSheet, NestSheet
	{
		/// <summary>
		/// DispId: 12
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		/// 
		/// <param name="x" Type="double&amp;">
		/// </param>
		/// 
		/// <param name="y" Type="double&amp;">
		/// </param>
		[DispId(12)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern object PlaceSheet([In] ref double x, [In] ref double y);

		/// <summary>
		/// DispId: 15
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		/// 
		/// <param name="Info" Type="int">
		/// </param>
		/// 
		/// <param name="Index" Type="int">
		/// </param>
		/// 
		/// <param name="Drawing" Type="object">
		/// </param>
		[DispId(15)]
		[TypeLibFunc(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void InfoInitRemoved([In] int Info, [In] int Index, [In][MarshalAs(UnmanagedType.IDispatch)] object Drawing);

		/// <summary>
		/// DispId: 16
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		/// 
		/// <param name="Sheet" Type="NestSheet*">
		/// </param>
		[DispId(16)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern short IsSame([In][MarshalAs(UnmanagedType.Interface)] NestSheet Sheet);

		/// <summary>
		/// DispId: 17
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		[DispId(17)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern object GetRealPaths();

		/// <summary>
		/// DispId: 18
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		/// 
		/// <param name="pPaths" Type="object">
		/// </param>
		[DispId(18)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void NotifyComplete([In][MarshalAs(UnmanagedType.IDispatch)] object pPaths);

		/// <summary>
		/// DispId: 20
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		/// 
		/// <param name="FileName" Type="string">
		/// </param>
		/// 
		/// <param name="Width" Type="int">
		/// </param>
		/// 
		/// <param name="Height" Type="int">
		/// </param>
		/// 
		/// <param name="Flags" Type="int">
		/// </param>
		[DispId(20)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void SavePreviewImage([In][MarshalAs(UnmanagedType.BStr)] string FileName, [In] int Width, [In] int Height, [In] int Flags);

		/// <summary>
		/// DispId: 1
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		[DispId(1)]
		public virtual extern string Name
		{
			[DispId(1)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// DispId: 2
		/// Member of ACAMNEST.NestSheet
		/// </summary>
		[DispId(2)]
		public virtual extern object Path
		{
			[DispId(2)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}


	}

	/// <summary>
	/// Part of Library ACAMNESTLib
	/// </summary>
	public enum NestSheetPreviewFlags : int
	{
		/// <summary>
		/// Each value is a separate bit, so the two can be combined with a bitwise OR: 1 | 2 gives
		/// 3, which asks for both kinds of text. The enum has no Flags attribute, so a combined
		/// value prints as "3" rather than as member names. An int parameter such as the Flags
		/// argument of SavePreviewImage needs an explicit cast from this enum. Passing 0 asks for
		/// neither kind of text.
		/// </summary>
		nestSheetPreviewPartText = 1,
		/// <summary>
		/// This must stay a power of two distinct from nestSheetPreviewPartText, or OR-ing the two
		/// values would lose information. Its numbers match NestPartPreviewFlags, but the two are
		/// separate enum types, so moving between them needs an explicit cast.
		/// </summary>
		nestSheetPreviewPartIDText = 2,
	}
}
