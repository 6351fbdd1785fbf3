// Stand-in for Microsoft.Office.Interop.Word (Word's spelling checker through COM, which is not here).
// Written from the one caller, torvaTia isRtfEditor: a plain stand-in with no dictionary, so every word
// passes the check and no suggestion is offered.
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Word
{
    [ProgId("Word.Application")]
    public class Application
    {
        public Application() { Documents = new Documents(); }

        public Documents Documents { get; }

        /// <summary>No dictionary here: every word is taken as spelled right.</summary>
        public bool CheckSpelling(object Word) => true;

        /// <summary>No dictionary here: no suggestions.</summary>
        public SpellingSuggestions GetSpellingSuggestions(object Word) => new SpellingSuggestions();
    }

    public class Documents : IEnumerable
    {
        private readonly List<Document> docs = new List<Document>();

        public Document Add(object Template = null)
        {
            var d = new Document();
            docs.Add(d);
            return d;
        }

        public IEnumerator GetEnumerator() => docs.GetEnumerator();
    }

    public class Document
    {
    }

    public class SpellingSuggestions : IEnumerable
    {
        private readonly List<SpellingSuggestion> items = new List<SpellingSuggestion>();
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class SpellingSuggestion
    {
        public string Name { get; internal set; }
    }
}
