// Stand-in for Inventor's API: a document's iProperties (property sets, by display name, internal
// name or number; properties by name, display name or property id).
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor
{
    public partial class PropertySets : InvCollection<PropertySet>
    {
        public PropertySets()
        {
            AddItem(new PropertySet("Inventor Summary Information", "Summary Information", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}",
                new[] { "Title", "Subject", "Author", "Keywords", "Comments", "Last Saved By", "Revision Number", "Thumbnail" },
                new[] { 2, 3, 4, 5, 6, 8, 9, 17 }));
            AddItem(new PropertySet("Inventor Document Summary Information", "Document Summary Information", "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}",
                new[] { "Category", "Manager", "Company" }, new[] { 2, 14, 15 }));
            AddItem(new PropertySet("Design Tracking Properties", "Design Tracking Properties", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}",
                new[] { "Creation Time", "Part Number", "Project", "Cost Center", "Checked By", "Date Checked", "Engr Approved By", "Engr Date Approved", "User Status", "Material", "Part Property Revision Id", "Catalog Web Link", "Part Icon", "Description", "Vendor", "Document SubType", "Document SubType Name", "Proxy Refresh Date", "Mfg Approved By", "Mfg Date Approved", "Cost", "Standard", "Design Status", "Designer", "Engineer", "Authority", "Parameterized Template", "Template Row", "External Property Revision Id", "Standard Revision", "Manufacturer", "Standards Organization", "Language", "Defer Updates", "Size Designation", "Stock Number", "Categories", "Weld Material", "Mass", "SurfaceArea", "Volume", "Density", "Valid MassProps", "Flat Pattern Width", "Flat Pattern Length", "Flat Pattern Area", "Sheet Metal Rule", "Last Updated With", "Sheet Metal Width", "Sheet Metal Length", "Sheet Metal Area", "Material Identifier", "Appearance", "Flat Pattern Defer Update" },
                new[] { 4, 5, 7, 9, 10, 11, 12, 13, 17, 20, 21, 23, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 40, 41, 42, 43, 44, 45, 46, 47, 48, 49, 50, 51, 52, 55, 56, 57, 58, 59, 60, 61, 62, 63, 64, 65, 66, 67, 68, 69, 70, 71, 72, 73 }));
            AddItem(new PropertySet("Inventor User Defined Properties", "User Defined Properties", "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}",
                new string[0], new int[0]));
        }

        public PropertySet Add(string name, string internalName = null)
            => AddItem(new PropertySet(name, name, internalName ?? "{" + Guid.NewGuid().ToString().ToUpper() + "}", new string[0], new int[0]));

        public bool PropertySetExists(string name, out PropertySet set)
        {
            foreach (PropertySet s in items)
                if (s.Name == name || s.DisplayName == name || s.InternalName == name) { set = s; return true; }
            set = null;
            return false;
        }

        protected override string NameOf(PropertySet item) => item.Name;

        [System.Runtime.CompilerServices.IndexerName("Item")]
        public new PropertySet this[object index]
        {
            get
            {
                if (index is string s && PropertySetExists(s, out PropertySet set)) return set;
                return base[index];
            }
        }
    }

    public partial class PropertySet : InvCollection<Property>
    {
        internal PropertySet(string name, string displayName, string internalName, string[] names, int[] ids)
        {
            Name = name; DisplayName = displayName; InternalName = internalName;
            for (int i = 0; i < names.Length; i++) AddItem(new Property(this, names[i], ids[i], ""));
            nextId = 2;
            foreach (int id in ids) nextId = Math.Max(nextId, id + 1);
        }

        private int nextId;
        public string Name { get; }
        public string DisplayName { get; }
        public string InternalName { get; }

        /// <summary>Adds a property; throws when one of that name exists.</summary>
        public Property Add(object propValue, string name = null, object propId = null)
        {
            foreach (Property p in items)
                if (p.Name == name) throw new ArgumentException("Property " + name + " exists already");
            int id = propId == null ? nextId++ : Convert.ToInt32(propId);
            var prop = new Property(this, name, id, propValue);
            Undo.Record(() => items.Remove(prop));
            return AddItem(prop);
        }

        public Property ItemByPropId(int propId)
        {
            foreach (Property p in items) if (p.PropId == propId) return p;
            throw new ArgumentException("No property with id " + propId);
        }

        internal void Remove(Property p) => RemoveItem(p);
    }

    public partial class Property : InventorObject
    {
        private object value;
        internal Property(PropertySet parent, string name, int propId, object value)
        {
            Parent = parent; Name = name; PropId = propId; this.value = value;
        }

        public PropertySet Parent { get; }
        public string Name { get; }
        public string DisplayName => Name;
        public int PropId { get; }

        public object Value
        {
            get => value;
            set { object old = this.value; this.value = value; Undo.Record(() => this.value = old); }
        }

        public object Expression { get => value?.ToString(); set => Value = value; }

        public void Delete()
        {
            // Any property can be removed in this stub, built-in ones included, unlike Inventor,
            // which refuses to delete the predefined properties of its built-in property sets.
            Parent.Remove(this);
            Undo.Record(() => Parent.AddItem(this));
        }
    }
}
