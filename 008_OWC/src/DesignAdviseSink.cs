/*
 * A hidden IUnknown-based COM callback interface with six notifications, five of them tagged with
 * a DscObjectTypeEnum, and object values crossing as VARIANTs. It binds by vtable slot, so member
 * order fixes each method's position. Reordering or inserting members would send calls to the
 * wrong method.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Reflection;

namespace OWC
{
	[ComImport, Guid("9B3E2331-87A6-11D1-BACD-00C04FAC6863"), DefaultMember("ObjectAdded"), 
		InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface DesignAdviseSink

	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ObjectAdded(
			DscObjectTypeEnum dscobjtyp, 
			[MarshalAs(UnmanagedType.Struct)] object varObject, 
			int fGrid);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ObjectDeleted(DscObjectTypeEnum dscobjtyp, [MarshalAs(UnmanagedType.Struct)] object varObject);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ObjectMoved(
			DscObjectTypeEnum dscobjtyp, 
			[MarshalAs(UnmanagedType.Struct)] object varObject, 
			[MarshalAs(UnmanagedType.BStr)] string bstrRsd);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DataModelLoad();
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ObjectChanged(DscObjectTypeEnum dscobjtyp, [MarshalAs(UnmanagedType.Struct)] object varObject);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ObjectDeleteComplete(DscObjectTypeEnum dscobjtyp);
	}
}
