/*
 * Defines, as a COM interop interface, the data an event object carries: pointer position, key and
 * button state, modifier keys, a command value, a Range and edit text. It also has one writable
 * property, ReturnValue, which is passed back to the component. No member has a managed body, so
 * every read, and the ReturnValue write, is a call into the COM object the runtime wraps. The
 * interface is dual and bound through the vtable in the order its members are declared, so members
 * must not be reordered, inserted or removed.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
    /// <summary>
    /// TypeLibType 4160 combines the dual and dispatchable type-library flags. The Guid is the
    /// interface ID the runtime requests from the COM object, so it must match the component's.
    /// </summary>
    [ComImport]
    [Guid("1F9C84E0-A264-11D1-8057-00600893B445")]
    [TypeLibType(4160)]
    public interface SpreadsheetEventInfo : IOMEvent
    {
        [DispId(1610743808)]
        int X
        {
            // InternalCall marks an accessor with no managed body; the runtime forwards it to the
            // COM object.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743808)]
            get;
        }

        [DispId(1610743809)]
        int Y
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743809)]
            get;
        }

        [DispId(1610743810)]
        int KeyCode
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743810)]
            get;
        }

        [DispId(1610743811)]
        string KeyChar
        {
            // The BSTR is copied into a managed string; a null BSTR comes back as null rather than
            // an empty string.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743811)]
            get;
        }

        [DispId(1610743812)]
        int Button
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743812)]
            get;
        }

        [DispId(1610743813)]
        bool AltKey
        {
            // VARIANT_BOOL (VARIANT_TRUE is -1) is converted to a managed bool on return; CtrlKey
            // and ShiftKey follow the same rule.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743813)]
            get;
        }

        [DispId(1610743814)]
        bool CtrlKey
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743814)]
            get;
        }

        [DispId(1610743815)]
        bool ShiftKey
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743815)]
            get;
        }

        [DispId(1610809344)]
        SheetCommandEnum Command
        {
            // With no MarshalAs, the enum crosses as its underlying 32-bit integer, and the cast
            // does not check that the value is a defined member.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            get;
        }

        [DispId(1610809345)]
        Range Range
        {
            // The returned interface pointer is wrapped in a runtime callable wrapper that shares
            // the component's object.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610809345)]
            get;
        }

        [DispId(1610809346)]
        string EditData
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610809346)]
            get;
        }

        [DispId(1610809347)]
        bool ReturnValue
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610809347)]
            get;
            // This setter has no MarshalAs, but a bool in a COM interop signature defaults to
            // VARIANT_BOOL, so it marshals the same way as the getter.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [DispId(1610809347)]
            set;
        }
    }
}
