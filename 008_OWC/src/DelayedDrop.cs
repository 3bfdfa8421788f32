/*
 * A hidden IUnknown-based COM interface whose one method returns an item as an IUnknown out
 * parameter. Calls bind by vtable slot.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
	[ComImport, Guid("F4054943-BEDD-11D1-AD63-00C04FAC4E3E"), 
		InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual)]
	public interface DelayedDrop
	{
		[DispId(1610678272), MethodImpl(MethodImplOptions.InternalCall)]
		void HrGetDropItem([MarshalAs(UnmanagedType.IUnknown)] out object punk);
	}
}
