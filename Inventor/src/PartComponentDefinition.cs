/*
 * Gives late-bound access to a part's component definition, reduced to its DataIO object.
 * ComImport with TypeIdentifier makes it an embedded interop type, which is matched to other
 * copies of the type by its GUID.
 */
namespace Inventor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// Definition of the PartComponentDefinition Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeIdentifierAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.GuidAttribute("DA33F1A3-7C3F-11D3-B794-0060B0F159EF")]
    public interface PartComponentDefinition
    {
        
        /// <summary>
        /// Object defining the PartComponentDefinition DataIO
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(67113273)]
        Inventor.DataIO DataIO
        {
            // There is no managed body: the runtime dispatches the call through IDispatch by this
            // ID and wraps the returned interface pointer as a managed object.
            [System.Runtime.InteropServices.DispIdAttribute(67113273)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
