// Stand-in for Microsoft SQL Server: splits a T-SQL batch into statements and control flow
// (IF/ELSE, BEGIN…END, WHILE), since T-SQL needs no ';' between statements.
namespace SqlServerStandIn;

public sealed class Stmt
{
    public string Kind = "simple"; // simple, if, while, block
    public List<Token> Toks = new();
    public List<Token> Cond;
    public Stmt Then, Else;
    public List<Stmt> Body;
}

public sealed class Parser
{
    readonly List<Token> t;
    int i;
    public Parser(List<Token> tokens) { t = tokens.Where(x => x.Kind != Tk.Ws).ToList(); }

    public List<Stmt> ParseAll()
    {
        var r = new List<Stmt>();
        while (true)
        {
            SkipSemis();
            if (i >= t.Count) break;
            if (t[i].Is("end") || t[i].Is("else")) throw new TdsError(156, $"Incorrect syntax near the keyword '{t[i].Value}'.", 15);
            r.Add(ParseOne());
        }
        return r;
    }

    void SkipSemis() { while (i < t.Count && t[i].IsOp(";")) i++; }

    static bool IsTranWord(Token x) => x != null && (x.Is("tran") || x.Is("transaction") || x.Is("distributed"));

    Stmt ParseOne()
    {
        SkipSemis();
        if (i >= t.Count) throw new TdsError(102, "Incorrect syntax near the end of the batch.", 15);
        var w = t[i];
        if (w.Is("if") || w.Is("while"))
        {
            i++;
            var st = new Stmt { Kind = w.Is("if") ? "if" : "while", Cond = Collect(true) };
            st.Then = ParseOne();
            SkipSemis();
            if (st.Kind == "if" && i < t.Count && t[i].Is("else")) { i++; st.Else = ParseOne(); }
            return st;
        }
        if (w.Is("begin") && !IsTranWord(i + 1 < t.Count ? t[i + 1] : null))
        {
            // TRY…CATCH is rejected here with error 156, unlike SQL Server, which runs the TRY
            // block and hands any error to the CATCH block.
            if (i + 1 < t.Count && (t[i + 1].Is("try") || t[i + 1].Is("catch")))
                throw new TdsError(156, "Incorrect syntax near the keyword 'TRY'. (TRY/CATCH is not supported by this server.)", 15);
            i++;
            var st = new Stmt { Kind = "block", Body = new List<Stmt>() };
            while (true)
            {
                SkipSemis();
                if (i >= t.Count) throw new TdsError(102, "Incorrect syntax near the end of the batch. (BEGIN without END)", 15);
                if (t[i].Is("end")) { i++; break; }
                st.Body.Add(ParseOne());
            }
            return st;
        }
        return new Stmt { Toks = Collect(false) };
    }

    /// <summary>
    /// Statement boundaries are guessed from the keyword sets below rather than from a full T-SQL
    /// grammar, so a statement that starts with a word outside them is joined to the one before it
    /// unless a ';' separates them.
    /// </summary>
    static readonly HashSet<string> Always = new(StringComparer.OrdinalIgnoreCase)
    { "declare","if","while","begin","exec","execute","create","alter","drop","else","end","commit","rollback","break","continue" };
    static readonly HashSet<string> Rare = new(StringComparer.OrdinalIgnoreCase)
    { "raiserror","print","use","return","truncate","backup","restore","dbcc","save","grant","deny","revoke","waitfor","throw","reconfigure" };
    static readonly HashSet<string> NotBefore = new(StringComparer.OrdinalIgnoreCase)
    { "select","set","by","where","and","or","on","as","from","join","into","update","table","values","when","then","else","not","is","in","like","distinct","top" };

    List<Token> Collect(bool cond)
    {
        var r = new List<Token>();
        int depth = 0, caseDepth = 0;
        string first = cond ? null : t[i].Lower;
        bool sawValuesOrSelect = false;
        int start = i;
        while (i < t.Count)
        {
            var x = t[i];
            if (i > start && depth == 0 && caseDepth == 0)
            {
                if (x.IsOp(";")) { i++; break; }
                if (x.Kind == Tk.Word && IsStart(x, first, t[i - 1], sawValuesOrSelect)) break;
            }
            if (x.IsOp("(")) depth++;
            else if (x.IsOp(")")) depth--;
            else if (x.Is("case")) caseDepth++;
            else if (x.Is("end") && caseDepth > 0) caseDepth--;
            if (depth == 0 && (x.Is("values") || (x.Is("select") && i > start))) sawValuesOrSelect = true;
            r.Add(x);
            i++;
        }
        return r;
    }

    static bool IsStart(Token x, string first, Token prev, bool sawValuesOrSelect)
    {
        string lw = x.Lower;
        if (prev.IsOp(".") || prev.IsOp("..")) return false;
        switch (lw)
        {
            case "select":
                if (prev.Is("union") || prev.Is("all") || prev.Is("except") || prev.Is("intersect") || prev.Is("as") || prev.IsOp("(")) return false;
                if ((first == "insert" || first == "with") && !sawValuesOrSelect) return false;
                return true;
            case "insert": case "delete": case "update":
                if (first == "with" && !sawValuesOrSelect) return false;
                if (prev.Is("on") || prev.Is("for") || prev.Is("of") || prev.IsOp(",")) return false;
                return true;
            case "set":
                if (first == "update" || first == "alter") return false;
                return true;
        }
        if (Always.Contains(lw))
        {
            if (lw == "if" && (prev.Is("table") || prev.Is("view") || prev.Is("index") || prev.Is("database") || prev.Is("procedure") || prev.Is("function") || prev.Is("schema"))) return false;
            if ((lw == "alter" || lw == "drop") && first == "alter") return false;
            if (lw == "exec" || lw == "execute") { if (first == "insert") return false; }
            return true;
        }
        if (Rare.Contains(lw))
        {
            if (prev.Kind == Tk.Op && !prev.IsOp(")")) return false;
            if (prev.Kind == Tk.Word && NotBefore.Contains(prev.Value)) return false;
            return true;
        }
        return false;
    }
}
