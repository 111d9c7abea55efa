// Stand-in for Inventor's API: how the stand-in keeps a document on disk. The plainest serialisation
// of the document's own state: every field of the stand-in's objects, through BinaryFormatter with a
// surrogate, leaving out the application, event handlers and fields marked NonSerialized.
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;

namespace Inventor
{
    internal static class Storage
    {
        internal static void Write(Document doc, string fileName)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(fileName));
            using (var s = System.IO.File.Create(fileName)) Formatter().Serialize(s, doc);
        }

        internal static Document Read(string fileName)
        {
            using (var s = System.IO.File.OpenRead(fileName)) return (Document)Formatter().Deserialize(s);
        }

        private static BinaryFormatter Formatter()
        {
            var selector = new SurrogateSelector();
            selector.ChainSelector(new StubSelector());
            return new BinaryFormatter { SurrogateSelector = selector };
        }

        /// <summary>Serialises the stand-in's own types field by field.</summary>
        private sealed class StubSelector : ISurrogateSelector, ISerializationSurrogate
        {
            private ISurrogateSelector next;
            public void ChainSelector(ISurrogateSelector selector) => next = selector;
            public ISurrogateSelector GetNextSelector() => next;

            public ISerializationSurrogate GetSurrogate(Type type, StreamingContext context, out ISurrogateSelector selector)
            {
                selector = this;
                return type.Assembly == typeof(Storage).Assembly && !type.IsEnum ? this : null;
            }

            private static IEnumerable<FieldInfo> Fields(Type t)
            {
                for (; t != null && t != typeof(object); t = t.BaseType)
                    foreach (FieldInfo f in t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                    {
                        if (f.IsNotSerialized || typeof(Delegate).IsAssignableFrom(f.FieldType) || f.FieldType == typeof(Application)) continue;
                        yield return f;
                    }
            }

            public void GetObjectData(object obj, SerializationInfo info, StreamingContext context)
            {
                foreach (FieldInfo f in Fields(obj.GetType()))
                    info.AddValue(f.DeclaringType.Name + "." + f.Name, f.GetValue(obj), f.FieldType);
            }

            public object SetObjectData(object obj, SerializationInfo info, StreamingContext context, ISurrogateSelector selector)
            {
                foreach (FieldInfo f in Fields(obj.GetType()))
                    f.SetValue(obj, info.GetValue(f.DeclaringType.Name + "." + f.Name, f.FieldType));
                return obj;
            }
        }
    }
}
