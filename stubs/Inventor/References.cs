// Stand-in for Inventor's API: where a file is used in a document, and replacing an occurrence's
// component by another file.
using System;
using System.Collections.Generic;
using System.IO;

namespace Inventor
{
    public abstract partial class Document
    {
        /// <summary>The documents (this one or any it refers to, at any depth) that refer to the file directly.</summary>
        public DocumentsEnumerator FindWhereUsed(string fullFileName)
        {
            var found = new DocumentsEnumerator();
            string full = Path.GetFullPath(fullFileName);
            var docs = new List<Document> { this };
            docs.AddRange(ReferencedDocumentList(true));
            foreach (Document d in docs)
                foreach (string name in d.ReferencedFileNames())
                    if (string.Equals(name, full, StringComparison.OrdinalIgnoreCase)) { found.AddItem(d); break; }
            return found;
        }
    }

    public partial class ComponentOccurrence
    {
        /// <summary>Replaces the occurrence's component by the saved file; replaceAll replaces every occurrence of the same file.</summary>
        public virtual void Replace(string fileName, bool replaceAll)
        {
            string full = Path.GetFullPath(fileName);
            Parent.Doc.app.Documents.Resolve(full);
            string old = referencedFileName;
            foreach (ComponentOccurrence o in Parent.Occurrences)
                if (o == this || (replaceAll && string.Equals(o.referencedFileName, old, StringComparison.OrdinalIgnoreCase)))
                {
                    ComponentOccurrence occ = o;
                    string oldName = occ.Name;
                    occ.referencedFileName = full;
                    int n = 1;
                    while (Parent.Occurrences.items.Exists(x => x != occ && x.Name == Path.GetFileNameWithoutExtension(full) + ":" + n)) n++;
                    occ.Name = Path.GetFileNameWithoutExtension(full) + ":" + n;
                    Undo.Record(() => { occ.referencedFileName = old; occ.Name = oldName; });
                }
            Parent.Doc.Dirty = true;
        }
    }
}
