// Stand-in for Inventor's API: how the stand-in keeps a document on disk. The plainest serialisation
// of the document's own state: the object graph below the document, field by field (object
// identity kept), leaving out the application, event handlers and fields marked NonSerialized.
// Hash-based collections keyed by objects don't survive a reload: saved state keeps lists.
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;

namespace Inventor
{
    internal static class Storage
    {
        [Serializable] private struct Ref { public int Id; }
        [Serializable] private sealed class Rec { public string Type; public string[] Names; public object[] Values; public int Length = -1; }

        /// <summary>
        /// Writes the document as a BinaryFormatter stream holding one field record per object
        /// reachable from it, with the document at index 0. Inventor saves parts and assemblies in
        /// its own file format, so Inventor cannot open a file written here.
        /// </summary>
        internal static void Write(Document doc, string fileName)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(fileName));
            var ids = new Dictionary<object, int>(new IdentityComparer());
            var objects = new List<object>();
            var records = new List<Rec>();
            Func<object, object> encode = null;
            Func<object, int> refer = o =>
            {
                if (!ids.TryGetValue(o, out int id)) { id = objects.Count; ids[o] = id; objects.Add(o); records.Add(null); }
                return id;
            };
            encode = v =>
            {
                if (v == null || v is Delegate || v is Application) return null;
                Type t = v.GetType();
                if (IsLeaf(t)) return v;
                if (t.IsValueType) return Record(v, encode);
                return new Ref { Id = refer(v) };
            };
            refer(doc);
            for (int i = 0; i < objects.Count; i++)
            {
                object o = objects[i];
                if (o is Array a)
                {
                    var values = new object[a.Length];
                    for (int k = 0; k < a.Length; k++) values[k] = encode(a.GetValue(k));
                    records[i] = new Rec { Type = a.GetType().GetElementType().AssemblyQualifiedName, Values = values, Length = a.Length };
                }
                else records[i] = Record(o, encode);
            }
            using (var s = System.IO.File.Create(fileName)) new BinaryFormatter().Serialize(s, records.ToArray());
        }

        /// <summary>
        /// Reads only what Write produced. The stream must deserialize to a record array, or the
        /// cast throws. Objects are rebuilt without running constructors, so a field that was not
        /// saved keeps its type's default value, not the value a constructor would set.
        /// </summary>
        internal static Document Read(string fileName)
        {
            Rec[] records;
            using (var s = System.IO.File.OpenRead(fileName)) records = (Rec[])new BinaryFormatter().Deserialize(s);
            var objects = new object[records.Length];
            for (int i = 0; i < records.Length; i++)
            {
                Type t = Type.GetType(records[i].Type, true);
                objects[i] = records[i].Length >= 0 ? Array.CreateInstance(t, records[i].Length) : FormatterServices.GetUninitializedObject(t);
            }
            Func<object, object> decode = null;
            decode = v =>
            {
                if (v is Ref r) return objects[r.Id];
                if (v is Rec rec) { object boxed = FormatterServices.GetUninitializedObject(Type.GetType(rec.Type, true)); Fill(boxed, rec, decode); return boxed; }
                return v;
            };
            for (int i = 0; i < records.Length; i++)
            {
                if (objects[i] is Array a) for (int k = 0; k < a.Length; k++) a.SetValue(decode(records[i].Values[k]), k);
                else Fill(objects[i], records[i], decode);
            }
            return (Document)objects[0];
        }

        private static bool IsLeaf(Type t) =>
            t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(decimal) || t == typeof(DateTime) || t == typeof(Guid)
            || t == typeof(TimeSpan) || (t.IsArray && (t.GetElementType().IsPrimitive || t.GetElementType() == typeof(string)));

        private static Rec Record(object o, Func<object, object> encode)
        {
            var names = new List<string>();
            var values = new List<object>();
            foreach (KeyValuePair<string, FieldInfo> f in Fields(o.GetType()))
            {
                names.Add(f.Key);
                values.Add(encode(f.Value.GetValue(o)));
            }
            return new Rec { Type = o.GetType().AssemblyQualifiedName, Names = names.ToArray(), Values = values.ToArray() };
        }

        private static void Fill(object o, Rec rec, Func<object, object> decode)
        {
            Dictionary<string, FieldInfo> fields = Fields(o.GetType());
            for (int i = 0; i < rec.Names.Length; i++)
                if (fields.TryGetValue(rec.Names[i], out FieldInfo f)) f.SetValue(o, decode(rec.Values[i]));
        }

        private static readonly Dictionary<Type, Dictionary<string, FieldInfo>> fieldsByType = new Dictionary<Type, Dictionary<string, FieldInfo>>();

        /// <summary>The saved fields of a type by their declaring type's name and their own, worked out once per type.</summary>
        private static Dictionary<string, FieldInfo> Fields(Type type)
        {
            if (fieldsByType.TryGetValue(type, out Dictionary<string, FieldInfo> fields)) return fields;
            fields = new Dictionary<string, FieldInfo>();
            for (Type t = type; t != null && t != typeof(object); t = t.BaseType)
                foreach (FieldInfo f in t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                {
                    if (f.IsNotSerialized || typeof(Delegate).IsAssignableFrom(f.FieldType) || f.FieldType == typeof(Application)) continue;
                    fields[t.FullName + "." + f.Name] = f;
                }
            return fieldsByType[type] = fields;
        }

        private sealed class IdentityComparer : IEqualityComparer<object>
        {
            public new bool Equals(object x, object y) => ReferenceEquals(x, y);
            public int GetHashCode(object o) => RuntimeHelpers.GetHashCode(o);
        }
    }
}
