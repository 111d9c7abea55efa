// Stand-in for Inventor's API: a component definition's parameters (model and user parameters,
// their values, units and key flags).
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor
{
    public partial class PartComponentDefinition
    {
        private Parameters parameters;
        public Parameters Parameters => parameters ?? (parameters = new Parameters());
    }

    public partial class AssemblyComponentDefinition
    {
        private Parameters parameters;
        public Parameters Parameters => parameters ?? (parameters = new Parameters());
    }

    /// <summary>All parameters: model parameters first, then user parameters.</summary>
    public partial class Parameters : InventorObject, IEnumerable
    {
        public ModelParameters ModelParameters { get; } = new ModelParameters();
        public UserParameters UserParameters { get; } = new UserParameters();

        /// <summary>
        /// Only model and user parameters are gathered here, unlike Inventor, whose Parameters
        /// collection also holds reference, derived and table parameters.
        /// </summary>
        private List<Parameter> All()
        {
            var all = new List<Parameter>();
            foreach (Parameter p in ModelParameters) all.Add(p);
            foreach (Parameter p in UserParameters) all.Add(p);
            return all;
        }

        public int Count => All().Count;

        [System.Runtime.CompilerServices.IndexerName("Item")]
        public Parameter this[object index]
        {
            get
            {
                List<Parameter> all = All();
                if (index is string name)
                {
                    Parameter p = all.Find(x => x.Name == name);
                    if (p == null) throw new ArgumentException("No parameter named " + name);
                    return p;
                }
                int i = Convert.ToInt32(index);
                if (i < 1 || i > all.Count) throw new ArgumentException("Index out of range: " + i);
                return all[i - 1];
            }
        }

        public IEnumerator GetEnumerator() => All().GetEnumerator();
    }

    public partial class ModelParameters : InvCollection<Parameter>
    {
        /// <summary>Adds a model parameter, as a feature would (the host's way of building a part).</summary>
        public Parameter AddByValue(double value, object unitsSpecifier, string name)
            => AddItem(new Parameter { Name = name ?? "d" + items.Count, Value = value, Units = Convert.ToString(unitsSpecifier) });
    }

    public partial class UserParameters : InvCollection<Parameter>
    {
        public Parameter AddByValue(string name, object value, object unitsSpecifier)
        {
            var p = new Parameter { Name = name, Value = value, Units = Convert.ToString(unitsSpecifier) };
            Undo.Record(() => items.Remove(p));
            return AddItem(p);
        }
    }

    public partial class Parameter : InventorObject
    {
        private object value;
        internal Parameter() { }
        internal Parameter(string name, object value) { Name = name; this.value = value; }
        public string Name { get; set; }
        public string Units { get; set; }
        public bool IsKey { get; set; }

        public object Value
        {
            get => value;
            set { object old = this.value; this.value = value; Undo.Record(() => this.value = old); }
        }

        public double ModelValue => Convert.ToDouble(value);
        /// <summary>
        /// Here the expression is only the value written out in the invariant culture, with no
        /// units. In Inventor, Expression holds the text the parameter was set with, units
        /// included.
        /// </summary>
        public string Expression { get => Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture); set => Value = value; }
    }
}
