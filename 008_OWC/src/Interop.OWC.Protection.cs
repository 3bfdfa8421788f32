/*
 * Declares a COM-imported dual interface with nine read-write boolean properties, named for
 * switching editing actions such as sizing, inserting, deleting, sorting and filtering, plus an
 * enum of provider kinds numbered from 1. No managed code implements the interface. The runtime
 * forwards each property access to the COM object behind a wrapper that is cast to this type.
 * Callers may bind through the vtable or by DispId, as the FDual and FDispatchable flags allow.
 */
namespace OWC
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this Guid ties the interface to an existing COM interface identifier, so the
    /// Guid must stay exactly as written; with any other value the cast of the COM wrapper to this
    /// type fails.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("D7846FF1-91CE-11D1-9DE4-00600893B542")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface Protection
    {
        
        /// <summary>
        /// Early-bound calls through a ComImport interface use vtable slots in declaration order,
        /// so inserting, removing or reordering properties here shifts every later slot; keep the
        /// order as declared.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        bool Enabled
        {
            // The getter and setter share one DispId because a COM property is a single dispatch
            // member invoked with separate get and put flags.
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // InternalCall with no body means the runtime supplies the accessor and routes it to
            // the COM object; InAttribute marshals the value into the call only, with nothing
            // copied back.
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// With no MarshalAs, a bool in a COM interface marshals as VARIANT_BOOL, so true crosses
        /// as -1 and false as 0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        bool AllowSizingAllRows
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        bool AllowSizingAllColumns
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        bool AllowInsertingRows
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// DispIds rise by 2 from one property to the next; this one is 1610743808 + 4 × 2 =
        /// 1610743816.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
        bool AllowInsertingColumns
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        bool AllowDeletingRows
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
        bool AllowDeletingColumns
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
        bool AllowSorting
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The last property's DispId, 1610743824, is 1610743808 plus 8 × 2; a property added later
        /// must not reuse any DispId already in this sequence.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
        bool AllowFiltering
        {
            [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
    }
    
    /// <summary>
    /// The enum carries its own Guid so that it has a fixed identity in COM type information,
    /// separate from the interface above.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("FCAE29F0-C9BD-11D1-8F0F-00600893B533")]
    public enum ProviderType
    {
        
        /// <summary>
        /// Numbering starts at 1, so default(ProviderType), which is 0, matches no named member; a
        /// field that is never assigned therefore holds an unnamed value, not providerTypeUnknown.
        /// </summary>
        providerTypeUnknown = 1,
        
        providerTypeRelational = 2,
        
        /// <summary>
        /// The numeric values must match the ones the COM side uses, because the enum crosses as
        /// its underlying int and is not matched by name.
        /// </summary>
        providerTypeMultidimensional = 3,
    }
}
