/*
 * Represents the collection of PropertySet groups and is the first step of the PropertySets,
 * PropertySet, Property chain. It can be enumerated through IEnumerable or indexed.
 */
namespace Inventor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;
    
    
    /// <summary>
    /// Definition of the PropertySets Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeIdentifierAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.GuidAttribute("73F35CC8-ED6E-11D2-B785-0060B0F159EF")]
    public interface PropertySets : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Object defining the PropertySets Item
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        Inventor.PropertySet this[[System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index]
        {
            // As in PropertySet, ID 0 makes this the default member, and the VARIANT-typed key is
            // handed to the COM object as is. The result is wrapped as a PropertySet interface.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
