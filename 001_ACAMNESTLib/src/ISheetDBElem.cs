/*
 * Declares a dual COM interface with two restricted InternalCall members. Init takes a BSTR
 * configuration string, SetValsRemoved takes an int, and both calls are forwarded to the COM
 * object.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ACAMNESTLib
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
	[Guid("65FD3369-7398-404A-852F-0C092EA7BC25")]
	public interface ISheetDBElem
	{
		[DispId(14)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Init([In][MarshalAs(UnmanagedType.BStr)] string Config);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(15)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		void SetValsRemoved([In] int Data);
	}
}
