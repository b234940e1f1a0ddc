// Stand-in for Wisej.Core.DynamicObject: the dynamic bag behind Application.Session and the settings file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq;
using System.Text.Json;

namespace Wisej.Core
{
    /// <summary>
    /// One named value of a <see cref="DynamicObject"/>, as enumerating the object returns it.
    /// </summary>
    public class Member
    {
        public Member(string name, object value)
        {
            Name = name;
            Value = value;
        }

        public string Name { get; }

        public object Value { get; }
    }

    /// <summary>
    /// Named values read and written as members or by key. A missing name reads as null.
    /// Enumerating it gives its members in the order they were first set.
    /// </summary>
    public class DynamicObject : System.Dynamic.DynamicObject, IEnumerable<Member>
    {
        private readonly object _sync = new object();
        private readonly List<string> _order = new List<string>();
        private readonly Dictionary<string, object> _values = new Dictionary<string, object>(StringComparer.Ordinal);

        public object this[string name]
        {
            get
            {
                lock (_sync)
                {
                    return name != null && _values.TryGetValue(name, out var v) ? v : null;
                }
            }
            set
            {
                lock (_sync)
                {
                    if (!_values.ContainsKey(name))
                        _order.Add(name);
                    _values[name] = value;
                }
            }
        }

        public int Count
        {
            get { lock (_sync) return _values.Count; }
        }

        public bool Contains(string name)
        {
            lock (_sync) return _values.ContainsKey(name);
        }

        public void Remove(string name)
        {
            lock (_sync)
            {
                if (_values.Remove(name))
                    _order.Remove(name);
            }
        }

        public override bool TryGetMember(GetMemberBinder binder, out object result)
        {
            result = this[binder.Name];
            return true;
        }

        public override bool TrySetMember(SetMemberBinder binder, object value)
        {
            this[binder.Name] = value;
            return true;
        }

        public override bool TryGetIndex(GetIndexBinder binder, object[] indexes, out object result)
        {
            result = indexes.Length == 1 ? this[Convert.ToString(indexes[0])] : null;
            return true;
        }

        public override bool TrySetIndex(SetIndexBinder binder, object[] indexes, object value)
        {
            if (indexes.Length != 1)
                return false;
            this[Convert.ToString(indexes[0])] = value;
            return true;
        }

        public override IEnumerable<string> GetDynamicMemberNames()
        {
            lock (_sync) return _order.ToArray();
        }

        public IEnumerator<Member> GetEnumerator()
        {
            List<Member> list;
            lock (_sync) list = _order.Select(n => new Member(n, _values[n])).ToList();
            return list.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        /// <summary>
        /// Builds the object from JSON text: objects become DynamicObject, arrays object[],
        /// strings, numbers and booleans their .NET values.
        /// </summary>
        public static DynamicObject FromJson(string json)
        {
            using (var doc = JsonDocument.Parse(json, new JsonDocumentOptions { CommentHandling = JsonCommentHandling.Skip, AllowTrailingCommas = true }))
            {
                return FromElement(doc.RootElement) as DynamicObject ?? new DynamicObject();
            }
        }

        private static object FromElement(JsonElement e)
        {
            switch (e.ValueKind)
            {
                case JsonValueKind.Object:
                    var o = new DynamicObject();
                    foreach (var p in e.EnumerateObject())
                        o[p.Name] = FromElement(p.Value);
                    return o;
                case JsonValueKind.Array:
                    return e.EnumerateArray().Select(FromElement).ToArray();
                case JsonValueKind.String:
                    return e.GetString();
                case JsonValueKind.Number:
                    if (e.TryGetInt32(out var i)) return i;
                    if (e.TryGetInt64(out var l)) return l;
                    return e.GetDouble();
                case JsonValueKind.True:
                    return true;
                case JsonValueKind.False:
                    return false;
                default:
                    return null;
            }
        }
    }
}
