/*
 * Holds the referenced OLE files as a COM collection that can be enumerated, added to by full file
 * name, and looked up by name. GetEnumerator uses dispatch ID -4, the standard new-enum ID. Its
 * custom marshaler turns the returned COM IEnumVARIANT into a managed IEnumerator, and new hides
 * the inherited IEnumerable method so foreach goes through this one. Add passes the file name as a
 * BSTR and returns a ReferencedOLEFileDescriptor. When the caller omits Type, the compiler inserts
 * kOLEDocumentLinkObject at the call site.
 */
namespace Inventor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;
    
    
    /// <summary>
    /// Definition of the ReferencedOLEFileDescriptors Interface
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeIdentifierAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.GuidAttribute("9CAF98A0-33EA-11D3-B78F-0060B0F159EF")]
    public interface ReferencedOLEFileDescriptors : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Function to return the ReferencedOLEFileDescriptors Enumerator
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cust" +
            "omMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Function to Add a ReferencedOLEFileDescriptor to the Collection
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50342658)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Inventor.ReferencedOLEFileDescriptor Add([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FullFileName, [System.Runtime.InteropServices.In()] Inventor.OLEDocumentTypeEnum Type = Inventor.OLEDocumentTypeEnum.kOLEDocumentLinkObject);
        
        /// <summary>
        /// Function to return a ReferencedOLEFileDescriptor in the Collection
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("ItemByName")]
        [System.Runtime.InteropServices.DispIdAttribute(50342659)]
        Inventor.ReferencedOLEFileDescriptor this[[System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name]
        {
            // IndexerName renames the indexer to ItemByName in metadata, so reflection and other
            // languages see that name. The key is sent as a BSTR, and the result is marshaled as
            // an interface. What an unknown name yields is decided by the COM object.
            [System.Runtime.InteropServices.DispIdAttribute(50342659)]
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
