/*
 * Describes one referenced OLE file through IDispatch: a display name, two visibility flags and a
 * Delete call. Instances come from ReferencedOLEFileDescriptors, either returned by Add, looked up
 * by name, or produced by enumeration. Every member is dispatched by its ID, and the getter and
 * setter of each property share that ID.
 */
namespace Inventor
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// Definition of the ReferencedOLEFileDescriptor Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeIdentifierAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.GuidAttribute("9CAF989F-33EA-11D3-B78F-0060B0F159EF")]
    public interface ReferencedOLEFileDescriptor
    {
        
        /// <summary>
        /// Object defining the ReferencedOLEFileDescriptor DisplayName
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50342404)]
        string DisplayName
        {
            // The name comes back as a BSTR and is converted to a managed string.
            [System.Runtime.InteropServices.DispIdAttribute(50342404)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The new name is passed in as a BSTR. IDispatch distinguishes this put from the get
            // by invoke kind, not by ID.
            [System.Runtime.InteropServices.DispIdAttribute(50342404)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Function to Delete the ReferencedOLEFileDescriptor
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50342412)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Delete();
        
        /// <summary>
        /// Object defining the ReferencedOLEFileDescriptor BrowserVisible
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50342416)]
        bool BrowserVisible
        {
            // The bool uses the default COM interop conversion for dispatch calls, which is a
            // VARIANT_BOOL.
            [System.Runtime.InteropServices.DispIdAttribute(50342416)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
            // The setter takes the bool by value and, like every accessor here, has no managed
            // body.
            [System.Runtime.InteropServices.DispIdAttribute(50342416)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Object defining the ReferencedOLEFileDescriptor Visible
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50342417)]
        bool Visible
        {
            [System.Runtime.InteropServices.DispIdAttribute(50342417)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            get;
            // Visible has its own ID, separate from BrowserVisible, so each flag is read and
            // written through its own dispatch call.
            [System.Runtime.InteropServices.DispIdAttribute(50342417)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            set;
        }
    }
}
