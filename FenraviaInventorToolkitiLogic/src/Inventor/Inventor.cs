/*
 * Declares embedded COM interop types for the small slice of the Inventor object model this add-in
 * uses: parameter collections on part documents, design-tracking property identifiers, and the
 * transaction objects the commands wrap their edits in. Each interface is IDispatch-based, so
 * calls are resolved by the DispId on each member rather than by vtable position. That lets these
 * trimmed declarations carry only the members actually called. The TypeIdentifier and Guid
 * attributes make these types equivalent to the matching Inventor interop types at run time, so
 * objects returned by Inventor can be cast to them directly.
 */
namespace Inventor
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.Versioning;
    using System.Security;

    /// <summary>
    /// Parameter original definition from inventor: Parameter (raw interface)
    /// </summary>
    [Guid("44E517BC-D882-4AFE-A300-B3DAC6B8DB58"), DefaultMember("Type"), TypeIdentifier, ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Parameter
    {
        /// <summary>
        /// DispId 0 is the default member, matching DefaultMember("Type"); it reports which
        /// Inventor object kind the reference wraps.
        /// </summary>
        [DispId(0)]
        ObjectTypeEnum Type { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0)] get; }
        /// <summary>
        /// _Value and Value are separate dispatch members. _Value exchanges a plain double, while
        /// Value passes a VARIANT marshalled as object, so a caller reading Value gets whatever
        /// type Inventor boxes and must cast it.
        /// </summary>
        [DispId(50346760)]
        double _Value { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50346760)] get; [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50346760)] set; }
        [DispId(50346772)]
        object Value { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50346772)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50346772)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        /// <summary>
        /// IsKey is readable and writable, so code can both test a parameter and mark it as a key
        /// parameter.
        /// </summary>
        [DispId(50346773)]
        bool IsKey { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50346773)] get; [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50346773)] set; }
    }

    /// <summary>
    /// Parameters original definition from inventor: Parameters (raw interface)
    /// </summary>
    [Guid("528C9A32-4173-420A-AD05-B6FBF8382212"), TypeIdentifier, ComImport, DefaultMember("Item"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Parameters : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM id for the new-enumerator member. The custom marshaler
        /// turns the returned IEnumVARIANT into a .NET IEnumerator, which is what lets foreach walk
        /// a Parameters collection. Its assembly-qualified name must resolve at run time or
        /// enumeration fails.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// PartComponentDefinition original definition from inventor: PartComponentDefinition (raw interface)
    /// </summary>
    [Guid("DA33F1A3-7C3F-11D3-B794-0060B0F159EF"), TypeIdentifier, ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface PartComponentDefinition
    {
        [DispId(83886594)]
        Parameters Parameters { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(83886594)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// PartDocument original definition from inventor: PartDocument (raw interface)
    /// </summary>
    [Guid("29F0D463-C114-11D2-B77F-0060B0F159EF"), DefaultMember("Type"), TypeIdentifier, ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface PartDocument
    {
        [DispId(0)]
        ObjectTypeEnum Type { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0)] get; }
        /// <summary>
        /// Returns the part's component definition, which is the route from a PartDocument to its
        /// Parameters collection.
        /// </summary>
        [DispId(83886338)]
        PartComponentDefinition ComponentDefinition { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(83886338)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// The TypeIdentifier scope and name tie this enum to Inventor's own enum, so its values can be
    /// passed where the Inventor API expects that type.
    /// </summary>
    [TypeIdentifier("D98A091D-3A0F-4C3E-B36E-61F62068D488", "Inventor.PropertiesForDesignTrackingPropertiesEnum"), Guid("ABE45863-B4EE-11D3-B79D-0060B0F159EF")]
    public enum PropertiesForDesignTrackingPropertiesEnum
    {
        /// <summary>
        /// Members are not ordered by value, and the values have gaps. Only each name-to-value
        /// pairing matters, so a new member must use Inventor's exact value rather than the next
        /// free number.
        /// </summary>
        kAppearanceDesignTrackingProperties = 0x48,
        kAuthorityDesignTrackingProperties = 0x2b,
        kCatalogWebLinkDesignTrackingProperties = 0x17,
        kCategoriesDesignTrackingProperties = 0x38,
        kCheckedByDesignTrackingProperties = 10,
        kCostCenterDesignTrackingProperties = 9,
        kCostDesignTrackingProperties = 0x24,
        kCreationDateDesignTrackingProperties = 4,
        kDateCheckedDesignTrackingProperties = 11,
        kDateEngrApprovedDesignTrackingProperties = 13,
        kDateMfgApprovedDesignTrackingProperties = 0x23,
        kDensityDesignTrackingProperties = 0x3d,
        kDesignerDesignTrackingProperties = 0x29,
        kDesignStatusDesignTrackingProperties = 40,
        kDescriptionDesignTrackingProperties = 0x1d,
        kDocSubTypeDesignTrackingProperties = 0x1f,
        kDocSubTypeNameDesignTrackingProperties = 0x20,
        kDrawingDeferUpdateDesignTrackingProperties = 0x33,
        kEngineerDesignTrackingProperties = 0x2a,
        kEngrApprovedByDesignTrackingProperties = 12,
        kExternalPropRevIdDesignTrackingProperties = 0x2e,
        kFlatPatternDeferUpdateDesignTrackingProperties = 0x49,
        kFlatPatternExtentsAreaDesignTrackingProperties = 0x41,
        kFlatPatternExtentsLengthDesignTrackingProperties = 0x40,
        kFlatPatternExtentsWidthDesignTrackingProperties = 0x3f,
        kLanguageDesignTrackingProperties = 50,
        kLastUpdatedWithDesignTrackingProperties = 0x43,
        kManufacturerDesignTrackingProperties = 0x30,
        kMassDesignTrackingProperties = 0x3a,
        kMaterialDesignTrackingProperties = 20,
        kMaterialIdentifierDesignTrackingProperties = 0x47,
        kMfgApprovedByDesignTrackingProperties = 0x22,
        kParameterizedTemplateDesignTrackingProperties = 0x2c,
        kPartIconDesignTrackingProperties = 0x1c,
        kPartNumberDesignTrackingProperties = 5,
        kPartPropRevIdDesignTrackingProperties = 0x15,
        kProjectDesignTrackingProperties = 7,
        kProxyRefreshDateDesignTrackingProperties = 0x21,
        kSheetMetalRuleDesignTrackingProperties = 0x42,
        kStandardDesignTrackingProperties = 0x25,
        kStandardRevisionDesignTrackingProperties = 0x2f,
        kStandardsOrganizationDesignTrackingProperties = 0x31,
        kStockNumberDesignTrackingProperties = 0x37,
        kSurfaceAreaDesignTrackingProperties = 0x3b,
        kTemplateRowDesignTrackingProperties = 0x2d,
        kUserStatusDesignTrackingProperties = 0x11,
        kValidMassPropsDesignTrackingProperties = 0x3e,
        kVendorDesignTrackingProperties = 0x1e,
        kVolumeDesignTrackingProperties = 0x3c,
        kWeldMaterialDesignTrackingProperties = 0x39
    }

    /// <summary>
    /// Transaction original definition from inventor: Transaction (raw interface)
    /// </summary>
    [Guid("AE277674-2FDC-11D3-B78F-0060B0F159EF"), DefaultMember("Type"), TypeIdentifier, ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Transaction
    {
        [DispId(0)]
        ObjectTypeEnum Type { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0)] get; }
        /// <summary>
        /// End commits every change made since StartTransaction as one undo step under the
        /// transaction's display name. The commands call it only when their work reported success.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50341640)]
        void End();
        /// <summary>
        /// Abort rolls back the changes made since the transaction started; the commands call it
        /// when their work returns false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50341641)]
        void Abort();
    }

    /// <summary>
    /// TransactionManager original definition from inventor: TransactionManager (raw interface)
    /// </summary>
    [Guid("AE277672-2FDC-11D3-B78F-0060B0F159EF"), DefaultMember("Type"), TypeIdentifier, ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface TransactionManager
    {
        [DispId(0)]
        ObjectTypeEnum Type { [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0)] get; }
        /// <summary>
        /// Takes the document as _Document, so callers cast their Document reference before
        /// starting. The display name is what Inventor shows for the undo entry, and the commands
        /// pass cmdDisplayName.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(50341380)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Transaction StartTransaction([In, MarshalAs(UnmanagedType.Interface)] _Document Document, [In, MarshalAs(UnmanagedType.BStr)] string DisplayName);
    }
}
