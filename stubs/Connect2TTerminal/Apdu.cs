// Stand-in for a Connect2T payment terminal: the application message (APDU) carried in a data frame,
// written from the two libraries' ECRMessage.
// TTT (type) | 0x00 | NNN (element count) | per element: III (field id) LLLLLL (length) content
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Connect2TTerminal
{
    public sealed class Apdu
    {
        public const char US = (char)0x1F;
        static readonly Encoding Latin1 = Encoding.GetEncoding("Latin1");

        public int Type;
        /// <summary>Field id to raw content, in the order written.</summary>
        public readonly List<KeyValuePair<int, byte[]>> Elements = new List<KeyValuePair<int, byte[]>>();

        public Apdu(int type) { Type = type; }

        public static Apdu Parse(byte[] p)
        {
            var a = new Apdu(int.Parse(Latin1.GetString(p, 0, 3)));
            int n = int.Parse(Latin1.GetString(p, 4, 3)), i = 7;
            for (int e = 0; e < n; e++)
            {
                int id = int.Parse(Latin1.GetString(p, i, 3));
                int len = int.Parse(Latin1.GetString(p, i + 3, 6));
                var content = new byte[len];
                Buffer.BlockCopy(p, i + 9, content, 0, len);
                a.Elements.Add(new KeyValuePair<int, byte[]>(id, content));
                i += 9 + len;
            }
            return a;
        }

        public byte[] Build()
        {
            var b = new List<byte>(Latin1.GetBytes(Type.ToString("D3")));
            b.Add(0x00);
            b.AddRange(Latin1.GetBytes(Elements.Count.ToString("D3")));
            foreach (var e in Elements)
            {
                b.AddRange(Latin1.GetBytes(e.Key.ToString("D3") + e.Value.Length.ToString("D6")));
                b.AddRange(e.Value);
            }
            return b.ToArray();
        }

        public bool Has(int id) => Elements.Any(e => e.Key == id);
        public byte[] Bytes(int id) => Elements.FirstOrDefault(e => e.Key == id).Value;
        public string Str(int id) { var v = Bytes(id); return v == null ? null : Latin1.GetString(v); }
        public int? Int(int id) { var s = Str(id); return s == null ? (int?)null : int.Parse(s.Replace("-", "")) * (s.Contains("-") ? -1 : 1); }
        public string[] List(int id) => Str(id)?.Split(US) ?? new string[0];

        /// <summary>Sets (or replaces) a field's content.</summary>
        public Apdu Set(int id, byte[] content)
        {
            int i = Elements.FindIndex(e => e.Key == id);
            var kv = new KeyValuePair<int, byte[]>(id, content);
            if (i < 0) Elements.Add(kv); else Elements[i] = kv;
            return this;
        }
        /// <summary>Int fields are 12 characters, zero-padded.</summary>
        public Apdu SetInt(int id, long v) => Set(id, Latin1.GetBytes(Math.Abs(v).ToString().PadLeft(v < 0 ? 11 : 12, '0').Insert(0, v < 0 ? "-" : "")));
        public Apdu SetStr(int id, string v) => Set(id, Latin1.GetBytes(v));
        public Apdu SetList(int id, IEnumerable<string> items) => SetStr(id, string.Join(US.ToString(), items));
        public Apdu SetMap(int id, IEnumerable<KeyValuePair<string, string>> pairs) => SetList(id, pairs.SelectMany(p => new[] { p.Key, p.Value }));
    }
}
