/*
 * Represents one group of Property objects that can be enumerated or indexed. It sits between
 * PropertySets and Property.
 */
namespace Inventor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;
    
    
    /// <summary>
    /// Definition of the PropertySet Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeIdentifierAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.GuidAttribute("73F35CC7-ED6E-11D2-B785-0060B0F159EF")]
    public interface PropertySet : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Object defining the PropertySet Item
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        Inventor.Property this[[System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index]
        {
            // Dispatch ID 0 makes this the default member, so late-bound code can index the set
            // without naming Item. The key is an object marshaled as a VARIANT, so any
            // VARIANT-compatible key passes through, and the COM object decides which keys
            // resolve.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
