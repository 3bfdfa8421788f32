/*
 * A dual COM interface of per-element data binding properties, each get and set forwarded to the
 * COM object by dispatch ID. With no InterfaceType attribute, the interface defaults to dual.
 * Early-bound calls therefore use vtable slots in declaration order, not DispId order, and moving
 * or inserting a member shifts every later slot.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
	[ComImport, Guid("50342A30-9ACD-11D1-8810-000000000000"), 
		TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
	public interface ElementExtension
	{
		/// <summary>
		/// Read-only. (short) 1024 is TypeLibFuncFlags.FNonBrowsable, which hides this getter from
		/// property browsers.
		/// </summary>
		[DispId(900)]
		string ElementID{[DispId(900), TypeLibFunc((short) 1024), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)] get;}
		/// <summary>
		/// A managed bool here marshals as a COM VARIANT_BOOL, the default for bool in COM
		/// interface calls.
		/// </summary>
		[DispId(902)]
		bool ConsumesRecordset{
			[DispId(902), MethodImpl(MethodImplOptions.InternalCall)]get;
			// [param: In] applies to the setter's implicit value parameter and marks it as passed
			// in only. The string setters below add BSTR marshaling to it the same way.
			[param: In]
			[DispId(902), MethodImpl(MethodImplOptions.InternalCall)]set;}
		/// <summary>
		/// DispId 911 is declared here, ahead of 904, so its vtable position does not follow its
		/// ID.
		/// </summary>
		[DispId(911)]
		string AlternateDataSource
		{
			[DispId(911), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(911), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(904)]
		string ListRowSource
		{
			[DispId(904), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(904), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(905)]
		string ListBoundField
		{
			[DispId(905), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(905), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(906)]
		string ListDisplayField
		{
			[DispId(906), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(906), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(907)]
		string ChildLabel
		{
			[DispId(907), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(907), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		/// <summary>
		/// The enum crosses as its int value, and nothing on the managed side rejects values
		/// outside DscTotalTypeEnum.
		/// </summary>
		[DispId(908)]
		DscTotalTypeEnum TotalType
		{
			[DispId(908), MethodImpl(MethodImplOptions.InternalCall)]
				get;
			[param: In]
			[DispId(908), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(909)]
		string DefaultValue
		{
			[DispId(909), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(909), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(910)]
		string RecordSource
		{
			[DispId(910), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(910), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(912)]
		string ControlSource
		{
			[DispId(912), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(912), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(913)]
		string UniqueTable
		{
			[DispId(913), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(913), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		[DispId(914)]
		string ResyncCommand
		{
			[DispId(914), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
				get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(914), MethodImpl(MethodImplOptions.InternalCall)]
				set;
		}

		/// <summary>
		/// (short) 65 combines FRestricted and FHidden. grfFlags is a raw int, and vfSet marshals
		/// as a VARIANT_BOOL.
		/// </summary>
		[DispId(930)]
		[TypeLibFunc((short) 65), MethodImpl(MethodImplOptions.InternalCall)]
		void SetDesignerFlags([In] int grfFlags, bool vfSet);
	}
}
