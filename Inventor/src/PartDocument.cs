/*
 * Exposes a part document through IDispatch, giving its object type and its component definition.
 * From the component definition, PartComponentDefinition leads on to DataIO. DefaultMember names
 * Type, so late-bound callers that ask for the default member reach the same property that carries
 * dispatch ID 0.
 */
namespace Inventor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// Definition of the PartDocument Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeIdentifierAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.GuidAttribute("29F0D463-C114-11D2-B77F-0060B0F159EF")]
    [System.Reflection.DefaultMemberAttribute("Type")]
    public interface PartDocument
    {
        
        /// <summary>
        /// Object defining the PartDocument Type
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        Inventor.ObjectTypeEnum Type
        {
            // ID 0 is the standard IDispatch default value, which matches the DefaultMember
            // attribute. The enum is returned by value, so no interface marshaling is declared.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Object defining the PartDocument ComponentDefinition
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(83886338)]
        Inventor.PartComponentDefinition ComponentDefinition
        {
            // The result is marshaled as a COM interface and typed as PartComponentDefinition.
            [System.Runtime.InteropServices.DispIdAttribute(83886338)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
