// Stand-in for Inventor's API: an assembly's bill of materials. The rows are computed from the
// assembly's occurrences each time they are read (structured: one row per component of a level,
// phantoms promoted, reference components left out, children of sub-assemblies as child rows;
// parts only: one row per part at any depth); item numbers are kept per view and component.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor
{
    /// <summary>
    /// Each read of BOMRows rebuilds the rows from the occurrences. Item numbers come from the
    /// view's parallel keys and numbers lists. A component seen for the first time gets one more
    /// than the highest whole-number item number kept so far, so a view with rows 1, 2 and 5 gives
    /// 6. Rows are then sorted by the numeric value of their numbers, and a number that does not
    /// parse sorts last. Child rows get parent.n numbers built afresh on each read; setting a child
    /// row's ItemNumber only changes that row object and is not kept.
    /// </summary>
    public enum BOMViewTypeEnum { kModelDataBOMViewType = 62465, kStructuredBOMViewType = 62466, kPartsOnlyBOMViewType = 62467 }

    public partial class AssemblyComponentDefinition
    {
        private BOM bom;
        public BOM BOM => bom ?? (bom = new BOM(this));
    }

    public partial class BOM : InventorObject
    {
        internal readonly AssemblyComponentDefinition definition;
        private readonly BOMView modelData, structured, partsOnly;

        internal BOM(AssemblyComponentDefinition definition)
        {
            this.definition = definition;
            modelData = new BOMView(this, "Unnamed", BOMViewTypeEnum.kModelDataBOMViewType);
            structured = new BOMView(this, "Structured", BOMViewTypeEnum.kStructuredBOMViewType);
            partsOnly = new BOMView(this, "Parts Only", BOMViewTypeEnum.kPartsOnlyBOMViewType);
        }

        public bool StructuredViewEnabled { get; set; }
        public bool PartsOnlyViewEnabled { get; set; }
        public bool StructuredViewFirstLevelOnly { get; set; }

        /// <summary>The model data view and the views that are enabled.</summary>
        public BOMViews BOMViews
        {
            get
            {
                var v = new BOMViews();
                v.AddItem(modelData);
                if (StructuredViewEnabled) v.AddItem(structured);
                if (PartsOnlyViewEnabled) v.AddItem(partsOnly);
                return v;
            }
        }
    }

    public partial class BOMViews : InvCollection<BOMView> { }

    public partial class BOMView : InventorObject
    {
        private readonly BOM bom;
        private readonly List<string> keys = new List<string>();
        private readonly List<string> numbers = new List<string>();

        internal BOMView(BOM bom, string name, BOMViewTypeEnum viewType) { this.bom = bom; Name = name; ViewType = viewType; }

        public string Name { get; }
        public BOMViewTypeEnum ViewType { get; }

        /// <summary>The rows, in item number order.</summary>
        public BOMRowsEnumerator BOMRows
        {
            get
            {
                var rows = new List<BOMRow>();
                var occs = new List<ComponentOccurrence>();
                foreach (ComponentOccurrence o in bom.definition.Occurrences) occs.Add(o);
                Group(occs, ViewType == BOMViewTypeEnum.kPartsOnlyBOMViewType, rows);
                foreach (BOMRow r in rows) r.itemNumber = NumberOf(r.key);
                rows.Sort((a, b) => Order(a.itemNumber).CompareTo(Order(b.itemNumber)));
                if (ViewType == BOMViewTypeEnum.kStructuredBOMViewType && !bom.StructuredViewFirstLevelOnly)
                    foreach (BOMRow r in rows) AddChildren(r);
                var e = new BOMRowsEnumerator();
                foreach (BOMRow r in rows) e.AddItem(r);
                return e;
            }
        }

        /// <summary>Gives the rows item numbers from startValue on, in their present order.</summary>
        public void Renumber(int startValue = 1, int increment = 1)
        {
            var order = new List<string>();
            foreach (BOMRow r in BOMRows) order.Add(r.key);
            keys.Clear(); numbers.Clear();
            int n = startValue;
            foreach (string k in order) { keys.Add(k); numbers.Add(n.ToString()); n += increment; }
        }

        internal void SetNumber(string key, string number)
        {
            int i = keys.IndexOf(key);
            if (i < 0) { keys.Add(key); numbers.Add(number); } else numbers[i] = number;
        }

        private string NumberOf(string key)
        {
            int i = keys.IndexOf(key);
            if (i >= 0) return numbers[i];
            int next = 1;
            foreach (string s in numbers) if (int.TryParse(s, out int v) && v >= next) next = v + 1;
            keys.Add(key); numbers.Add(next.ToString());
            return next.ToString();
        }

        private static double Order(string number) => double.TryParse(number, out double d) ? d : double.MaxValue;

        /// <summary>Groups occurrences into rows by component: phantoms promote their children, reference components are left out.</summary>
        private void Group(List<ComponentOccurrence> occs, bool partsOnly, List<BOMRow> rows)
        {
            foreach (ComponentOccurrence o in occs)
            {
                ComponentDefinition def = o.Definition;
                BOMStructureEnum s = def.BOMStructure;
                if (s == BOMStructureEnum.kReferenceBOMStructure) continue;
                bool isAssembly = def is AssemblyComponentDefinition;
                bool expand = isAssembly && (s == BOMStructureEnum.kPhantomBOMStructure
                    || (partsOnly && s != BOMStructureEnum.kPurchasedBOMStructure && s != BOMStructureEnum.kInseparableBOMStructure));
                if (expand)
                {
                    var subs = new List<ComponentOccurrence>();
                    foreach (ComponentOccurrence c in o.SubOccurrences) subs.Add(c);
                    Group(subs, partsOnly, rows);
                    continue;
                }
                string key = def is VirtualComponentDefinition v ? "virtual:" + v.DisplayName : def.Doc.FullFileName;
                BOMRow row = rows.Find(r => r.key == key);
                if (row == null) rows.Add(row = new BOMRow(this, key, def));
                row.occurrences.Add(o);
            }
        }

        /// <summary>A sub-assembly's rows as child rows, numbered parent.n.</summary>
        private void AddChildren(BOMRow row)
        {
            if (!(row.definition is AssemblyComponentDefinition) || row.BOMStructure == BOMStructureEnum.kPurchasedBOMStructure) return;
            var subs = new List<ComponentOccurrence>();
            foreach (ComponentOccurrence c in row.occurrences[0].SubOccurrences) subs.Add(c);
            var children = new List<BOMRow>();
            Group(subs, false, children);
            row.childRows = new BOMRowsEnumerator();
            for (int i = 0; i < children.Count; i++)
            {
                children[i].itemNumber = row.itemNumber + "." + (i + 1);
                children[i].child = true;
                AddChildren(children[i]);
                row.childRows.AddItem(children[i]);
            }
        }
    }

    public partial class BOMRowsEnumerator : InvCollection<BOMRow> { }

    public partial class ComponentDefinitionsEnumerator : InvCollection<ComponentDefinition> { }

    public partial class BOMRow : InventorObject
    {
        private readonly BOMView view;
        internal readonly string key;
        internal readonly ComponentDefinition definition;
        internal readonly List<ComponentOccurrence> occurrences = new List<ComponentOccurrence>();
        internal string itemNumber;
        internal bool child;
        internal BOMRowsEnumerator childRows;

        internal BOMRow(BOMView view, string key, ComponentDefinition definition) { this.view = view; this.key = key; this.definition = definition; }

        public BOMView Parent => view;

        /// <summary>The row's item number; setting it keeps the new number for the component.</summary>
        public string ItemNumber
        {
            get => itemNumber;
            set { itemNumber = value; if (!child) view.SetNumber(key, value); }
        }

        public int ItemQuantity => occurrences.Count;
        public BOMStructureEnum BOMStructure => definition.BOMStructure;
        /// <summary>
        /// Always false in this stub, whereas Inventor reports true for a row that merges rows of
        /// several components.
        /// </summary>
        public bool Merged => false;
        public bool Promoted => occurrences.Exists(o => o is ComponentOccurrenceProxy) && !child;

        public ComponentDefinitionsEnumerator ComponentDefinitions
        {
            get { var e = new ComponentDefinitionsEnumerator(); e.AddItem(definition); return e; }
        }

        public ComponentOccurrencesEnumerator ComponentOccurrences
        {
            get { var e = new ComponentOccurrencesEnumerator(); foreach (ComponentOccurrence o in occurrences) e.AddItem(o); return e; }
        }

        /// <summary>The rows of a sub-assembly in the structured view, Nothing for a part.</summary>
        public BOMRowsEnumerator ChildRows => childRows;
    }
}
