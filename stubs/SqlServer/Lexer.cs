// Stands in for: SQL Server's T-SQL reader. Splits T-SQL text into tokens for the translator.
using System.Text;

namespace SqlServerStub;

public enum K { Word, Name, Var, SysVar, Temp, Num, Str, Op, Bin }

public sealed class Tok
{
    public K Kind; public string Text; public bool N;
    public Tok(K k, string t) { Kind = k; Text = t; }
    public bool Is(string w) => Kind == K.Word && string.Equals(Text, w, StringComparison.OrdinalIgnoreCase);
    public bool Is(params string[] ws) => Kind == K.Word && ws.Any(w => string.Equals(Text, w, StringComparison.OrdinalIgnoreCase));
    public bool Op(string o) => Kind == K.Op && Text == o;
    public bool IsName => Kind == K.Name || Kind == K.Word;
    public string Low => Text.ToLowerInvariant();
    public override string ToString() => Kind switch
    {
        K.Name => "[" + Text + "]", K.Var => "@" + Text, K.SysVar => "@@" + Text, K.Temp => "#" + Text,
        K.Str => (N ? "N'" : "'") + Text.Replace("'", "''") + "'", _ => Text
    };
}

public static class Lexer
{
    static readonly string[] TwoCharOps = { "<=", ">=", "<>", "!=", "!<", "!>", "+=", "-=", "*=", "/=", "||", "::" };

    public static List<Tok> Lex(string s)
    {
        var r = new List<Tok>();
        int i = 0, n = s.Length;
        while (i < n)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < n && s[i + 1] == '*')
            {
                int depth = 0;
                do
                {
                    if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { depth++; i += 2; }
                    else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { depth--; i += 2; }
                    else i++;
                } while (i < n && depth > 0);
                continue;
            }
            if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { var t = Str(s, ref i, 1); t.N = true; r.Add(t); continue; }
            if (c == '\'') { r.Add(Str(s, ref i, 0)); continue; }
            if (c == '[')
            {
                var sb = new StringBuilder(); i++;
                while (i < n) { if (s[i] == ']') { if (i + 1 < n && s[i + 1] == ']') { sb.Append(']'); i += 2; continue; } i++; break; } sb.Append(s[i++]); }
                r.Add(new Tok(K.Name, sb.ToString())); continue;
            }
            if (c == '"')
            {
                // A doubled double quote ends the name here, whereas SQL Server reads it as one
                // quote inside the identifier. Double quotes always give a name in this stub, even
                // though SQL Server reads them as string delimiters when QUOTED_IDENTIFIER is OFF.
                int e = s.IndexOf('"', i + 1); if (e < 0) e = n;
                r.Add(new Tok(K.Name, s.Substring(i + 1, e - i - 1))); i = e + 1; continue;
            }
            if (c == '@' || c == '#')
            {
                int st = i; bool sys = c == '@' && i + 1 < n && s[i + 1] == '@';
                i += sys ? 2 : 1;
                if (c == '#' && i < n && s[i] == '#') i++;
                while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '$' || s[i] == '#' || s[i] == '@')) i++;
                string name = s.Substring(st + (sys ? 2 : 1), i - st - (sys ? 2 : 1));
                r.Add(new Tok(c == '#' ? K.Temp : sys ? K.SysVar : K.Var, c == '#' ? name.TrimStart('#') : name)); continue;
            }
            if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
            {
                int st = i; i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++;
                r.Add(new Tok(K.Bin, s.Substring(st + 2, i - st - 2))); continue;
            }
            if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
            {
                int st = i;
                while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                r.Add(new Tok(K.Num, s.Substring(st, i - st))); continue;
            }
            if (char.IsLetter(c) || c == '_')
            {
                int st = i; while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '$' || s[i] == '#' || s[i] == '@')) i++;
                r.Add(new Tok(K.Word, s.Substring(st, i - st))); continue;
            }
            // The T-SQL compound operators %=, &=, |= and ^= are missing from this list, so the
            // stub lexes each of them as two one-character operators.
            if (i + 1 < n && TwoCharOps.Contains(s.Substring(i, 2))) { r.Add(new Tok(K.Op, s.Substring(i, 2))); i += 2; continue; }
            r.Add(new Tok(K.Op, c.ToString())); i++;
        }
        return r;
    }

    static Tok Str(string s, ref int i, int skip)
    {
        var sb = new StringBuilder(); i += skip + 1;
        while (i < s.Length)
        {
            if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
            sb.Append(s[i++]);
        }
        return new Tok(K.Str, sb.ToString());
    }

    /// <summary>Splits a script into batches at lines that hold only GO.</summary>
    public static List<(string text, int line)> SplitGo(string script)
    {
        var res = new List<(string, int)>(); var sb = new StringBuilder(); int line = 1, start = 1;
        foreach (var l in script.Replace("\r\n", "\n").Split('\n'))
        {
            // Only a bare GO, optionally followed by a comment, splits the script. sqlcmd and SSMS
            // also accept GO followed by a repeat count, but such a line stays inside the batch
            // here.
            if (System.Text.RegularExpressions.Regex.IsMatch(l, @"^\s*GO\s*(--.*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
            { if (sb.ToString().Trim().Length > 0) res.Add((sb.ToString(), start)); sb.Clear(); start = line + 1; }
            else sb.Append(l).Append('\n');
            line++;
        }
        if (sb.ToString().Trim().Length > 0) res.Add((sb.ToString(), start));
        return res;
    }
}
