/*
 * Exposes a COM title-bar object with read-only Font, Interior and Parent objects, plus a writable
 * Caption and Visible. Each getter returns a wrapper around the component's own sub-object. Writes
 * to Caption and Visible go straight to the component, and members are bound through the vtable in
 * declaration order.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
    [ComImport]
    [Guid("BB917B40-2CED-11D1-B4D6-444553540000")]
    [TypeLibType(4160)]
    public interface TitleBar
    {
        [DispId(1610743808)]
        OWCFont Font
        {
            // Font and Interior have getters only; callers change them through the returned
            // objects, not by assigning new ones.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743808)]
            get;
        }

        [DispId(1610743809)]
        Interior Interior
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743809)]
            get;
        }

        [DispId(1610743810)]
        object Parent
        {
            // Parent is marshaled as IDispatch and typed as plain object, so callers must cast it
            // or use late binding to reach its members.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            [DispId(1610743810)]
            get;
        }

        [DispId(1610743811)]
        string Caption
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743811)]
            get;
            // The managed string is sent as a BSTR; the getter converts the component's BSTR back
            // to a managed string.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743811)]
            set;
        }

        [DispId(1610743813)]
        bool Visible
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743813)]
            get;
            // Even without MarshalAs, the bool goes out as VARIANT_BOOL by COM interop default,
            // matching the getter.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [DispId(1610743813)]
            set;
        }
    }
}
