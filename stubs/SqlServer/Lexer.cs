// Stand-in for Microsoft SQL Server: splits T-SQL text into tokens for the translation to PostgreSQL.
using System.Text;

namespace SqlServerStandIn;

public enum Tk { Word, QId, Str, Num, Bin, Var, Op, Ws }

public sealed class Token
{
    public Tk Kind;
    public string Text;   // as written
    public string Value;  // identifier name / string contents / variable name without @
    public string Src;    // the whole text it came from, and its place there
    public int Start, End;
    public string Lower => Value?.ToLowerInvariant();
    public bool Is(string word) => (Kind == Tk.Word) && string.Equals(Value, word, StringComparison.OrdinalIgnoreCase);
    public bool IsOp(string op) => Kind == Tk.Op && Text == op;
    public bool IsIdent => Kind == Tk.Word || Kind == Tk.QId;
    public override string ToString() => Text;
}

public static class Lexer
{
    public static List<Token> Lex(string s)
    {
        var list = new List<Token>();
        int i = 0, n = s.Length;
        while (i < n)
        {
            char c = s[i];
            int start = i;
            int before = list.Count;
            Step();
            if (list.Count > before) { list[^1].Src = s; list[^1].Start = start; list[^1].End = i; }
        }
        return list;

        void Step()
        {
            char c = s[i];
            int start = i;
            if (char.IsWhiteSpace(c))
            {
                while (i < n && char.IsWhiteSpace(s[i])) i++;
                list.Add(new Token { Kind = Tk.Ws, Text = " " });
            }
            else if (c == '-' && i + 1 < n && s[i + 1] == '-')
            {
                while (i < n && s[i] != '\n') i++;
                list.Add(new Token { Kind = Tk.Ws, Text = " " });
            }
            else if (c == '/' && i + 1 < n && s[i + 1] == '*')
            {
                int depth = 0;
                while (i < n)
                {
                    if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { depth++; i += 2; }
                    else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { depth--; i += 2; if (depth == 0) break; }
                    else i++;
                }
                list.Add(new Token { Kind = Tk.Ws, Text = " " });
            }
            else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
            {
                if (c != '\'') i++;
                i++;
                var sb = new StringBuilder();
                while (true)
                {
                    if (i >= n) throw new TdsError(105, $"Unclosed quotation mark after the character string '{sb}'.", 15);
                    if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                    sb.Append(s[i++]);
                }
                list.Add(new Token { Kind = Tk.Str, Text = s.Substring(start, i - start), Value = sb.ToString() });
            }
            else if (c == '[' || c == '"')
            {
                // Double quotes always delimit an identifier here, whereas SQL Server reads them
                // as string quotes when QUOTED_IDENTIFIER is OFF.
                char close = c == '[' ? ']' : '"';
                i++;
                var sb = new StringBuilder();
                while (true)
                {
                    if (i >= n) throw new TdsError(105, $"Unclosed quotation mark after the character string '{sb}'.", 15);
                    if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; break; }
                    sb.Append(s[i++]);
                }
                list.Add(new Token { Kind = Tk.QId, Text = s.Substring(start, i - start), Value = sb.ToString() });
            }
            else if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
            {
                i += 2;
                while (i < n && Uri.IsHexDigit(s[i])) i++;
                list.Add(new Token { Kind = Tk.Bin, Text = s.Substring(start, i - start), Value = s.Substring(start + 2, i - start - 2) });
            }
            else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
            {
                while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                {
                    i += 2; while (i < n && char.IsDigit(s[i])) i++;
                }
                list.Add(new Token { Kind = Tk.Num, Text = s.Substring(start, i - start), Value = s.Substring(start, i - start) });
            }
            else if (c == '@')
            {
                i++;
                if (i < n && s[i] == '@') i++;
                while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$' || s[i] == '@')) i++;
                var t = s.Substring(start, i - start);
                list.Add(new Token { Kind = Tk.Var, Text = t, Value = t.TrimStart('@') });
                if (t.StartsWith("@@")) list[^1].Value = "@@" + t.Substring(2);
            }
            else if (char.IsLetter(c) || c == '_' || c == '#')
            {
                while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$' || s[i] == '@')) i++;
                var t = s.Substring(start, i - start);
                list.Add(new Token { Kind = Tk.Word, Text = t, Value = t });
            }
            else
            {
                // A currency sign such as the $ in $12.50 becomes a one-character Op token here,
                // while SQL Server reads $12.50 as one money constant.
                string two = i + 1 < n ? s.Substring(i, 2) : null;
                if (two is "<>" or "!=" or ">=" or "<=" or "!<" or "!>" or "+=" or "-=" or "*=" or "/=" or "::" or "..")
                {
                    i += 2;
                    list.Add(new Token { Kind = Tk.Op, Text = two });
                }
                else
                {
                    i++;
                    list.Add(new Token { Kind = Tk.Op, Text = c.ToString() });
                }
            }
        }
    }

    /// <summary>The original text from the first to the last token, as written.</summary>
    public static string Original(List<Token> toks)
    {
        if (toks.Count == 0) return "";
        var a = toks[0]; var b = toks[^1];
        if (a.Src != null && ReferenceEquals(a.Src, b.Src) && b.End >= a.Start) return a.Src.Substring(a.Start, b.End - a.Start);
        return string.Join(" ", toks.Select(x => x.Text));
    }
}
