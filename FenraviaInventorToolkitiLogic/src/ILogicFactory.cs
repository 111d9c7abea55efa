using System;
using System.Collections.Generic;
using System.IO;
using Fenravia.Common.InventorUtils;
using Inventor;

/// <summary>
/// An iLogic factory: a part or assembly flagged as one, whose members are copies of it named by
/// their part number or by the values of the factory's key parameters, saved beside it.
/// </summary>
public class ILogicFactory
{
    /// <summary>The mark a factory carries in its design-tracking Categories property.</summary>
    public const string FactoryCategory = "iLogic Factory";

    private readonly Document m_document;
    private readonly Inventor.Application m_application;

    public ILogicFactory(Document document, Inventor.Application application)
    {
        m_document = document;
        m_application = application;
    }

    /// <summary>True when the document carries the factory mark.</summary>
    public bool IsIlogicFactory =>
        InventorProperty.GetOrSetProp(m_document, PropertiesForDesignTrackingPropertiesEnum.kCategoriesDesignTrackingProperties, "", false) == FactoryCategory;

    /// <summary>Marks the document as a factory, inside the caller's transaction; false when it can't.</summary>
    public bool Flag()
    {
        try
        {
            InventorProperty.GetOrSetProp(m_document, PropertiesForDesignTrackingPropertiesEnum.kCategoriesDesignTrackingProperties, FactoryCategory, true);
            return IsIlogicFactory;
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Saves the member the factory stands for now, in the factory's folder, and returns its full
    /// name: null when it can't be named or when the member would be the factory itself.
    /// For the top assembly the member is a new assembly holding the occurrences as they are now,
    /// named by its part number (an assembly has no key parameters of its own).
    /// </summary>
    public string GenerateMember(bool topAssembly, bool byPartNumber)
    {
        string name = byPartNumber || topAssembly ? PartNumber() : KeyValuesName();
        if (string.IsNullOrEmpty(name)) return null;

        string folder = Path.GetDirectoryName(m_document.FullFileName);
        string extension = Path.GetExtension(m_document.FullFileName);
        string fullName = Path.Combine(folder, name + extension);
        if (string.Equals(fullName, m_document.FullFileName, StringComparison.OrdinalIgnoreCase)) return null;

        // The member is no factory itself: the mark is left out of the copy.
        InventorProperty.GetOrSetProp(m_document, PropertiesForDesignTrackingPropertiesEnum.kCategoriesDesignTrackingProperties, "", true);
        try
        {
            m_document.SaveAs(fullName, true);
        }
        finally
        {
            InventorProperty.GetOrSetProp(m_document, PropertiesForDesignTrackingPropertiesEnum.kCategoriesDesignTrackingProperties, FactoryCategory, true);
        }
        return fullName;
    }

    private string PartNumber() =>
        InventorProperty.GetOrSetProp(m_document, PropertiesForDesignTrackingPropertiesEnum.kPartNumberDesignTrackingProperties, "", false);

    /// <summary>The factory's name followed by the values of its key parameters; null when it has none.</summary>
    private string KeyValuesName()
    {
        if (m_document.DocumentType != DocumentTypeEnum.kPartDocumentObject) return null;
        var values = new List<string>();
        foreach (Parameter p in ((PartDocument)m_document).ComponentDefinition.Parameters)
            if (p.IsKey) values.Add(Convert.ToString(p.Value, System.Globalization.CultureInfo.InvariantCulture));
        if (values.Count == 0) return null;
        return Path.GetFileNameWithoutExtension(m_document.FullFileName) + "_" + string.Join("_", values);
    }
}
