// Stand-in for Inventor's API: the base objects, collections and value maps that every other part
// of the stand-in builds on. Not Inventor: a plain model of the state the toolkit reads and writes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace Inventor
{
    /// <summary>Common root of the stand-in's objects: every object reports its Type.</summary>
    [Serializable]
    public abstract partial class InventorObject
    {
        public virtual ObjectTypeEnum Type => ObjectTypeEnum.kGenericObject;
    }

    /// <summary>A 1-based collection: Item by number or by name (throws when missing), Count, For Each.</summary>
    [Serializable]
    public partial class InvCollection<T> : InventorObject, IEnumerable where T : class
    {
        protected internal readonly List<T> items = new List<T>();

        public int Count => items.Count;

        [IndexerName("Item")]
        public T this[object index]
        {
            get
            {
                if (index is string name)
                {
                    foreach (T it in items)
                        if (string.Equals(NameOf(it), name, StringComparison.Ordinal)) return it;
                    throw new ArgumentException("No item named " + name);
                }
                int i = Convert.ToInt32(index);
                if (i < 1 || i > items.Count) throw new ArgumentException("Index out of range: " + i);
                return items[i - 1];
            }
        }

        protected virtual string NameOf(T item)
        {
            PropertyInfo p = item.GetType().GetProperty("Name");
            return p == null ? null : p.GetValue(item, null) as string;
        }

        protected internal virtual T AddItem(T item) { items.Add(item); return item; }
        protected internal void RemoveItem(T item) => items.Remove(item);
        public IEnumerator GetEnumerator() => items.ToArray().GetEnumerator();
    }

    [Serializable]
    public partial class NameValueMap : InventorObject, IEnumerable
    {
        private readonly List<KeyValuePair<string, object>> pairs = new List<KeyValuePair<string, object>>();
        public override ObjectTypeEnum Type => ObjectTypeEnum.kNameValueMapObject;
        public int Count => pairs.Count;

        [IndexerName("Value")]
        public object this[object index]
        {
            get => pairs[Find(index)].Value;
            set
            {
                int i = index is string ? pairs.FindIndex(p => p.Key == (string)index) : Convert.ToInt32(index) - 1;
                if (i < 0) Add((string)index, value); else pairs[i] = new KeyValuePair<string, object>(pairs[i].Key, value);
            }
        }

        public void Add(string name, object value) => pairs.Add(new KeyValuePair<string, object>(name, value));
        public string Name(int index) => pairs[index - 1].Key;
        public void Remove(object index) => pairs.RemoveAt(Find(index));
        public void Clear() => pairs.Clear();

        private int Find(object index)
        {
            if (index is string s)
            {
                int i = pairs.FindIndex(p => p.Key == s);
                if (i < 0) throw new ArgumentException("No value named " + s);
                return i;
            }
            int n = Convert.ToInt32(index);
            if (n < 1 || n > pairs.Count) throw new ArgumentException("Index out of range: " + n);
            return n - 1;
        }

        public IEnumerator GetEnumerator() { foreach (var p in pairs) yield return p.Value; }
    }

    [Serializable]
    public partial class ObjectCollection : InvCollection<object>
    {
        public override ObjectTypeEnum Type => ObjectTypeEnum.kObjectCollectionObject;
        public void Add(object item) => items.Add(item);
        public void Clear() => items.Clear();
        public void Remove(int index) => items.RemoveAt(index - 1);
    }

    [Serializable]
    public partial class ObjectsEnumerator : InvCollection<object>
    {
        public ObjectsEnumerator() { }
        public ObjectsEnumerator(IEnumerable source) { foreach (object o in source) items.Add(o); }
        public override ObjectTypeEnum Type => ObjectTypeEnum.kObjectsEnumeratorObject;
    }

    /// <summary>Undo records of the running transactions: members that change state register how to undo it.</summary>
    public static partial class Undo
    {
        [ThreadStatic] internal static List<Transaction> open;

        /// <summary>Records how to undo a change in every transaction now open.</summary>
        public static void Record(Action undo)
        {
            if (open == null) return;
            foreach (Transaction t in open) t.undo.Add(undo);
        }

        /// <summary>Sets a field, recording its old value for an Abort.</summary>
        public static void Set<TV>(ref TV field, TV value, Action<TV> restore)
        {
            TV old = field;
            field = value;
            Record(() => restore(old));
        }
    }
}
