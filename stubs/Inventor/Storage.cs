// Stand-in for Inventor's API: how the stand-in keeps a document on disk. The plainest serialisation
// of the document's own state: every field of the stand-in's objects, leaving out the application,
// event handlers and fields marked NonSerialized. The object graph (with its cycles) is flattened to
// a table of records that refer to each other by number, and the table goes through BinaryFormatter
// (Mono's BinaryFormatter can't read back cyclic graphs written through a serialization surrogate).
using System;
using System.Collections;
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
        internal static void Write(Document doc, string fileName)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(fileName));
            var writer = new Flattener();
            writer.Encode(doc);
            using (var s = System.IO.File.Create(fileName)) new BinaryFormatter().Serialize(s, writer.Records.ToArray());
        }

        internal static Document Read(string fileName)
        {
            Record[] records;
            using (var s = System.IO.File.OpenRead(fileName)) records = (Record[])new BinaryFormatter().Deserialize(s);
            var objects = new object[records.Length];
            for (int i = 0; i < records.Length; i++)
                objects[i] = FormatterServices.GetUninitializedObject(Type.GetType(records[i].Type, true));
            // Last made first, so a part is whole before what holds it is filled in.
            for (int i = records.Length - 1; i >= 0; i--)
            {
                Type t = objects[i].GetType();
                for (int f = 0; f < records[i].Names.Length; f++)
                {
                    FieldInfo field = FindField(t, records[i].Names[f]);
                    field?.SetValue(objects[i], Decode(records[i].Values[f], objects));
                }
            }
            return (Document)objects[0];
        }

        private static bool IsStub(Type t) => t.Assembly == typeof(Storage).Assembly && !t.IsEnum;

        private static IEnumerable<FieldInfo> Fields(Type t)
        {
            for (; t != null && t != typeof(object); t = t.BaseType)
                foreach (FieldInfo f in t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                {
                    if (f.IsNotSerialized || typeof(Delegate).IsAssignableFrom(f.FieldType) || f.FieldType == typeof(Application)) continue;
                    yield return f;
                }
        }

        private static FieldInfo FindField(Type t, string key)
        {
            foreach (FieldInfo f in Fields(t)) if (f.DeclaringType.Name + "." + f.Name == key) return f;
            return null;
        }

        private static object Decode(object value, object[] objects)
        {
            if (value is Ref r) return objects[r.Id];
            if (value is Sequence seq)
            {
                Type t = Type.GetType(seq.Type, true);
                if (t.IsArray)
                {
                    Array a = Array.CreateInstance(t.GetElementType(), seq.Items.Length);
                    for (int i = 0; i < a.Length; i++) a.SetValue(Decode(seq.Items[i], objects), i);
                    return a;
                }
                var list = (IList)Activator.CreateInstance(t);
                foreach (object o in seq.Items) list.Add(Decode(o, objects));
                return list;
            }
            return value;
        }

        /// <summary>Gives each stand-in object of the graph a number and a record of its fields.</summary>
        private sealed class Flattener
        {
            internal readonly List<Record> Records = new List<Record>();
            private readonly Dictionary<object, int> ids = new Dictionary<object, int>(new Identity());

            internal object Encode(object value)
            {
                if (value == null || value is Application || value is Delegate) return null;
                Type t = value.GetType();
                if (IsStub(t))
                {
                    if (ids.TryGetValue(value, out int id)) return new Ref { Id = id };
                    id = Records.Count;
                    ids[value] = id;
                    var rec = new Record { Type = t.AssemblyQualifiedName };
                    Records.Add(rec);
                    var names = new List<string>();
                    var values = new List<object>();
                    foreach (FieldInfo f in Fields(t))
                    {
                        names.Add(f.DeclaringType.Name + "." + f.Name);
                        values.Add(Encode(f.GetValue(value)));
                    }
                    rec.Names = names.ToArray();
                    rec.Values = values.ToArray();
                    return new Ref { Id = id };
                }
                if (value is IList list && !(t.IsArray && t.GetElementType().IsPrimitive))
                {
                    var items = new object[list.Count];
                    for (int i = 0; i < items.Length; i++) items[i] = Encode(list[i]);
                    return new Sequence { Type = t.AssemblyQualifiedName, Items = items };
                }
                return value;
            }
        }

        private sealed class Identity : IEqualityComparer<object>
        {
            public new bool Equals(object a, object b) => ReferenceEquals(a, b);
            public int GetHashCode(object o) => RuntimeHelpers.GetHashCode(o);
        }

        [Serializable] private sealed class Record { public string Type; public string[] Names; public object[] Values; }
        [Serializable] private sealed class Ref { public int Id; }
        [Serializable] private sealed class Sequence { public string Type; public object[] Items; }
    }
}
