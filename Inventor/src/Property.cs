/*
 * Wraps one COM property object whose Value can be read and written. It is the last step reached
 * through PropertySets and then PropertySet.
 */
namespace Inventor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// Definition of the Property Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeIdentifierAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.GuidAttribute("73F35CC9-ED6E-11D2-B785-0060B0F159EF")]
    public interface Property
    {
        
        /// <summary>
        /// Object defining the Property Value
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50339075)]
        object Value
        {
            // Value travels as a VARIANT, so the managed object holds whatever VARIANT-compatible
            // type the COM side supplies.
            [System.Runtime.InteropServices.DispIdAttribute(50339075)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            // The setter shares the getter's ID, and IDispatch tells the two apart by invoke kind
            // (put versus get). The new value is converted to a VARIANT on the way in.
            [System.Runtime.InteropServices.DispIdAttribute(50339075)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }
    }
}
