// Replacement for the AhoCorasick package's Trie: multi-word search with the Aho-Corasick automaton.
using System.Collections.Generic;

namespace AhoCorasick
{
    /// <summary>Words are added, Build links the automaton, and Find yields each word found in a text, at each place.</summary>
    public class Trie
    {
        private sealed class Node
        {
            public readonly Dictionary<char, Node> Next = new Dictionary<char, Node>();
            public readonly List<string> Own = new List<string>();
            public readonly List<string> Words = new List<string>();
            public Node Fail;
        }

        private readonly Node root = new Node();

        public void Add(string word)
        {
            if (string.IsNullOrEmpty(word)) return;
            var n = root;
            foreach (char c in word)
            {
                if (!n.Next.TryGetValue(c, out var child)) n.Next[c] = child = new Node();
                n = child;
            }
            n.Own.Add(word);
            root.Fail = null;
        }

        /// <summary>Links each node to the longest proper suffix that is also in the trie.</summary>
        public void Build()
        {
            var queue = new Queue<Node>();
            root.Fail = root;
            root.Words.Clear();
            root.Words.AddRange(root.Own);
            foreach (var child in root.Next.Values)
            {
                child.Fail = root;
                child.Words.Clear();
                child.Words.AddRange(child.Own);
                queue.Enqueue(child);
            }
            while (queue.Count > 0)
            {
                var n = queue.Dequeue();
                foreach (var pair in n.Next)
                {
                    var child = pair.Value;
                    var f = n.Fail;
                    while (f != root && !f.Next.ContainsKey(pair.Key)) f = f.Fail;
                    child.Fail = f.Next.TryGetValue(pair.Key, out var target) && target != child ? target : root;
                    child.Words.Clear();
                    child.Words.AddRange(child.Own);
                    child.Words.AddRange(child.Fail.Words);
                    queue.Enqueue(child);
                }
            }
        }

        /// <summary>The words found in the text, in the order their ends are met.</summary>
        public IEnumerable<string> Find(string text)
        {
            if (text == null) yield break;
            if (root.Fail == null) Build();
            var n = root;
            foreach (char c in text)
            {
                while (n != root && !n.Next.ContainsKey(c)) n = n.Fail;
                if (n.Next.TryGetValue(c, out var next)) n = next;
                foreach (var w in n.Words) yield return w;
            }
        }
    }
}
