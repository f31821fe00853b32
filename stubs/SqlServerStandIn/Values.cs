// Stand-in for SQL Server (a TDS server over SQLite for the library desk program).
// This file: the T-SQL data types, the conversions SQL Server applies between them (with its error numbers),
// and the Japanese_CI_AS text rules (case-, width- and kana-insensitive compare, LIKE and REPLACE).
using System.Collections.Concurrent;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

// In T-SQL data type precedence order, lowest first; Null is the type of an untyped NULL.
enum K { Null, Char, VarChar, NVarChar, Bit, TinyInt, SmallInt, Int, BigInt, Decimal, Float, DateTime }

// A T-SQL type. Len: characters for text (-1 = max, 0 = unbounded for implicit conversions).
sealed record SqlType(K Kind, int Len = 0, int Prec = 0, int Scale = 0)
{
    public static readonly SqlType Null = new(K.Null), Int = new(K.Int), Float = new(K.Float), Bit = new(K.Bit);
    public static readonly SqlType DateTime = new(K.DateTime), NVarChar = new(K.NVarChar, 4000);
    public bool IsText => Kind is K.Char or K.VarChar or K.NVarChar;
    public bool IsNumeric => Kind >= K.Bit && Kind <= K.Float;
    public bool IsIntegral => Kind >= K.Bit && Kind <= K.BigInt;
    public string Name => Kind.ToString().ToLowerInvariant();

    public static SqlType Higher(SqlType a, SqlType b) => a.Kind >= b.Kind ? a : b;

    // The declared type kept in the SQLite table definition, e.g. NVARCHAR(50), DECIMAL(9,2), INT.
    public string Decl => Kind switch
    {
        K.Char or K.VarChar or K.NVarChar => $"{Name.ToUpperInvariant()}({Len})", // -1 = max (SQLite takes no MAX)
        K.Decimal => $"DECIMAL({Prec},{Scale})",
        _ => Name.ToUpperInvariant()
    };

    public static SqlType FromName(string name, IList<string> args)
    {
        int Arg(int i, int dflt) => args.Count > i ? (args[i].Equals("MAX", StringComparison.OrdinalIgnoreCase) ? -1 : int.Parse(args[i])) : dflt;
        // REAL and SMALLDATETIME become plain float and datetime here, and NCHAR becomes CHAR. SQL
        // Server keeps real as a 4-byte float(24) and rounds smalldatetime to the minute.
        return name.ToUpperInvariant() switch
        {
            "INT" or "INTEGER" => Int,
            "SMALLINT" => new(K.SmallInt),
            "TINYINT" => new(K.TinyInt),
            "BIGINT" => new(K.BigInt),
            "BIT" => Bit,
            "FLOAT" or "REAL" => Float,
            "DECIMAL" or "NUMERIC" => new(K.Decimal, 0, Arg(0, 18), Arg(1, 0)),
            "DATETIME" or "SMALLDATETIME" => DateTime,
            "CHAR" or "NCHAR" => new(K.Char, Arg(0, 1)),
            "VARCHAR" => new(K.VarChar, Arg(0, 1)),
            "NVARCHAR" => new(K.NVarChar, Arg(0, 1)),
            _ => throw new TSqlError(2715, 16, $"Column, parameter, or variable: Cannot find data type {name}.")
        };
    }

    public static SqlType FromDecl(string decl)
    {
        var m = Regex.Match(decl, @"^\s*(\w+)\s*(?:\(\s*(-?\w+)\s*(?:,\s*(\w+)\s*)?\))?");
        var args = new List<string>();
        if (m.Groups[2].Success) args.Add(m.Groups[2].Value);
        if (m.Groups[3].Success) args.Add(m.Groups[3].Value);
        return FromName(m.Groups[1].Value, args);
    }
}

// An error as SQL Server reports it; it reaches the client as an ERROR token.
sealed class TSqlError(int number, byte cls, string message, byte state = 1) : Exception(message)
{
    public int Number { get; } = number;
    public byte Class { get; } = cls;
    public byte State { get; } = state;
}

// Values are held as SQLite stores them: long (integral, bit), double (float, decimal),
// string (text; datetime in the canonical form "yyyy-MM-dd HH:mm:ss.fff"), or null.
static class Values
{
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    public const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";
    public static readonly DateTime Epoch = new(1900, 1, 1);

    // ---- Japanese_CI_AS: fold width (NFKC), kana (hiragana -> katakana) and case ----
    static readonly ConcurrentDictionary<string, string> FoldCache = new();

    public static string FoldCore(string s)
    {
        if (FoldCache.TryGetValue(s, out var f)) return f;
        var n = s.Normalize(NormalizationForm.FormKC);
        var sb = new StringBuilder(n.Length);
        foreach (char c in n)
            sb.Append(c is >= '\u3041' and <= '\u3096' or '\u309D' or '\u309E' ? (char)(c + 0x60) : char.ToUpperInvariant(c));
        f = sb.ToString();
        if (FoldCache.Count > 200_000) FoldCache.Clear();
        FoldCache[s] = f;
        return f;
    }

    // Comparison key: trailing spaces do not count in SQL Server's = and ORDER BY.
    public static string Fold(string s) => FoldCore(s).TrimEnd(' ');
    /// <summary>
    /// Orders by the code points of the folded strings. SQL Server's Japanese_CI_AS orders by
    /// collation weights, so '_' sorts before letters there but after them here.
    /// </summary>
    public static int CompareText(string a, string b) => string.CompareOrdinal(Fold(a), Fold(b));

    static readonly ConcurrentDictionary<(string, string), Regex> LikeCache = new();

    public static bool Like(string value, string pattern, string escape, bool unicode)
    {
        if (!unicode) value = value.TrimEnd(' ');
        if (LikeCache.Count > 10_000) LikeCache.Clear();
        var re = LikeCache.GetOrAdd((pattern, escape), k => LikeRegex(FoldCore(k.Item1), k.Item2 is { Length: > 0 } e ? FoldCore(e)[0] : '\0'));
        return re.IsMatch(FoldCore(value));
    }

    static Regex LikeRegex(string p, char esc)
    {
        var sb = new StringBuilder("^");
        for (int i = 0; i < p.Length; i++)
        {
            char c = p[i];
            if (esc != '\0' && c == esc && i + 1 < p.Length) sb.Append(Regex.Escape(p[++i].ToString()));
            else if (c == '%') sb.Append(".*");
            else if (c == '_') sb.Append('.');
            else if (c == '[' && p.IndexOf(']', i + 1) is int end && end > i + 1)
            {
                var set = p.Substring(i + 1, end - i - 1);
                bool neg = set.StartsWith('^');
                if (neg) set = set[1..];
                sb.Append(neg ? "[^" : "[").Append(Regex.Replace(set, @"[\\\]\[^]", m => "\\" + m.Value)).Append(']');
                i = end;
            }
            else sb.Append(Regex.Escape(c.ToString()));
        }
        return new Regex(sb.Append('$').ToString(), RegexOptions.Singleline | RegexOptions.CultureInvariant);
    }

    // REPLACE(s, a, b) finding a under the collation (so 'ｱ' also replaces 'あ' and 'ア').
    public static string Replace(string s, string a, string b)
    {
        if (a.Length == 0) return s;
        string key = FoldCore(a);
        var sb = new StringBuilder();
        int i = 0;
        while (i < s.Length)
        {
            int len = 0;
            for (int l = 1; l <= Math.Min(s.Length - i, a.Length * 2 + 1) && len == 0; l++)
                if (FoldCore(s.Substring(i, l)) == key) len = l;
            if (len > 0) { sb.Append(b); i += len; }
            else sb.Append(s[i++]);
        }
        return sb.ToString();
    }

    // ---- datetime ----
    // SQL Server keeps datetime in 1/300 s steps; every stored value is rounded the same way.
    public static string DateText(DateTime d)
    {
        long ticks300 = (long)Math.Round(d.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0));
        return d.Date.AddTicks((long)Math.Round(ticks300 * (TimeSpan.TicksPerSecond / 300.0))).ToString(DateFormat, Inv);
    }

    public static DateTime ParseStored(string s) =>
        DateTime.TryParseExact(s, DateFormat, Inv, DateTimeStyles.None, out var d) ? d : ParseDateText(s, SqlType.NVarChar);

    static readonly Regex DateRe = new(@"^\s*(\d{4})(?:([-/.])(\d{1,2})\2(\d{1,2})|(\d{2})(\d{2}))(?:(?:\s+|T)(.*))?$", RegexOptions.IgnoreCase);
    static readonly Regex TimeRe = new(@"^\s*(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d{1,3}))?)?\s*([AP]M)?\s*$", RegexOptions.IgnoreCase);

    // Character string -> datetime: 'yyyy/MM/dd', 'yyyy-MM-dd', 'yyyyMMdd', each with an optional time, a bare time, or ''.
    static DateTime ParseDateText(string s, SqlType src)
    {
        int y = 1900, mo = 1, d = 1, h = 0, mi = 0, sec = 0, ms = 0;
        string time = null;
        // Always reads year, month, day, whatever SET DATEFORMAT or SET LANGUAGE say. SQL Server
        // reads 'yyyy-MM-dd' and 'yyyy/MM/dd' for datetime by DATEFORMAT, so under dmy it takes
        // them as year, day, month.
        var m = DateRe.Match(s);
        if (m.Success)
        {
            y = int.Parse(m.Groups[1].Value);
            mo = int.Parse(m.Groups[3].Success ? m.Groups[3].Value : m.Groups[5].Value);
            d = int.Parse(m.Groups[4].Success ? m.Groups[4].Value : m.Groups[6].Value);
            if (m.Groups[7].Success && m.Groups[7].Value.Trim().Length > 0) time = m.Groups[7].Value;
        }
        else if (s.Trim().Length > 0) time = s;
        if (time != null)
        {
            var t = TimeRe.Match(time);
            if (!t.Success) throw DateError();
            h = int.Parse(t.Groups[1].Value); mi = int.Parse(t.Groups[2].Value);
            if (t.Groups[3].Success) sec = int.Parse(t.Groups[3].Value);
            if (t.Groups[4].Success) ms = int.Parse(t.Groups[4].Value.PadRight(3, '0'));
            if (t.Groups[5].Success)
            {
                if (h > 12) throw DateError();
                h = h % 12 + (t.Groups[5].Value.ToUpperInvariant() == "PM" ? 12 : 0);
            }
        }
        if (y < 1753 || mo < 1 || mo > 12 || d < 1 || d > DateTime.DaysInMonth(y, mo) || h > 23 || mi > 59 || sec > 59)
            throw new TSqlError(242, 16, $"The conversion of a {src.Name} data type to a datetime data type resulted in an out-of-range value.", 3);
        return new DateTime(y, mo, d, h, mi, sec).AddMilliseconds(ms);
    }

    static TSqlError DateError() => new(241, 16, "Conversion failed when converting date and/or time from character string.");

    // ---- conversions ----
    // Converts a stored value of type src to type dst, as CAST/CONVERT or an implicit conversion does.
    // For text targets Len > 0 truncates (and pads CHAR); style is CONVERT's style for datetime -> text.
    public static object Convert(object v, SqlType src, SqlType dst, int style = 0)
    {
        if (v == null || v is DBNull) return null;
        if (dst.IsText)
        {
            var s = ToText(v, src, style);
            // Cuts any value to Len characters. In SQL Server an int, smallint or tinyint too long
            // for char or varchar gives '*', and too long for nchar or nvarchar gives an error.
            if (dst.Len > 0 && s.Length > dst.Len) s = s[..dst.Len];
            if (dst.Kind == K.Char && dst.Len > 0) s = s.PadRight(dst.Len);
            return s;
        }
        if (v is string str && src.Kind != K.DateTime) return FromText(str, src, dst);
        if (src.Kind == K.DateTime)
        {
            var date = v is string ds ? ParseStored(ds) : Epoch;
            double days = (date - Epoch).TotalDays;
            return dst.Kind switch
            {
                K.DateTime => v,
                K.Float or K.Decimal => days,
                _ => FromNumber(Math.Round(days), dst)
            };
        }
        if (dst.Kind == K.DateTime) return DateText(Epoch.AddDays(System.Convert.ToDouble(v, Inv)));
        return FromNumber(v, dst);
    }

    static object FromNumber(object v, SqlType dst)
    {
        double d = System.Convert.ToDouble(v, Inv);
        switch (dst.Kind)
        {
            // Decimal results are neither rounded to Scale nor checked against Prec. SQL Server
            // rounds to the scale (1.239 as DECIMAL(9,2) gives 1.24) and raises error 8115 when
            // the digits exceed the precision.
            case K.Float: case K.Decimal: return v is long ? v : d;
            case K.Bit: return d != 0 ? 1L : 0L;
        }
        double t = Math.Truncate(d);
        var (min, max) = Range(dst.Kind);
        if (t < min || t > max) throw new TSqlError(8115, 16, $"Arithmetic overflow error converting expression to data type {dst.Name}.", 2);
        return v is long l ? l : (long)t;
    }

    static (double, double) Range(K k) => k switch
    {
        K.TinyInt => (0, 255), K.SmallInt => (short.MinValue, short.MaxValue), K.Int => (int.MinValue, int.MaxValue),
        _ => (long.MinValue, long.MaxValue)
    };

    static object FromText(string s, SqlType src, SqlType dst)
    {
        string t = s.Trim(' ', '\t', '\r', '\n');
        switch (dst.Kind)
        {
            case K.DateTime:
                return DateText(ParseDateText(s, src));
            case K.Float:
                if (t.Length == 0) return 0.0;
                if (double.TryParse(t, NumberStyles.Float, Inv, out var f) && double.IsFinite(f)) return f;
                throw new TSqlError(8114, 16, $"Error converting data type {src.Name} to float.", 5);
            case K.Decimal:
                // As in FromNumber, there is no rounding to Scale and no precision check, unlike
                // SQL Server.
                if (decimal.TryParse(t, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, Inv, out var dec)) return (double)dec;
                throw new TSqlError(8114, 16, $"Error converting data type {src.Name} to numeric.", 5);
            case K.Bit:
                if (t.Equals("TRUE", StringComparison.OrdinalIgnoreCase)) return 1L;
                if (t.Equals("FALSE", StringComparison.OrdinalIgnoreCase)) return 0L;
                break;
        }
        if (t.Length == 0) return 0L;
        if (!long.TryParse(t, NumberStyles.AllowLeadingSign, Inv, out var n))
            throw new TSqlError(245, 16, $"Conversion failed when converting the {src.Name} value '{s}' to data type {dst.Name}.");
        if (dst.Kind == K.Bit) return n != 0 ? 1L : 0L;
        var (min, max) = Range(dst.Kind);
        if (n < min || n > max) throw new TSqlError(248, 16, $"The conversion of the {src.Name} value '{s}' overflowed an {dst.Name} column.");
        return n;
    }

    public static string ToText(object v, SqlType src, int style = 0)
    {
        if (v is string s && src.Kind != K.DateTime) return s;
        switch (src.Kind)
        {
            case K.DateTime:
                var d = v is string ds ? ParseStored(ds) : Epoch.AddDays(System.Convert.ToDouble(v, Inv));
                // Every style other than 111, 112, 120 and 121 gets the style 0 layout here. SQL
                // Server has its own layout for each other valid style (101 gives mm/dd/yyyy) and
                // rejects unknown styles.
                return style switch
                {
                    111 => d.ToString("yyyy/MM/dd", Inv),
                    112 => d.ToString("yyyyMMdd", Inv),
                    120 => d.ToString("yyyy-MM-dd HH:mm:ss", Inv),
                    121 => d.ToString(DateFormat, Inv),
                    _ => d.ToString("MMM ", Inv) + d.Day.ToString(Inv).PadLeft(2) + d.ToString(" yyyy ", Inv)
                         + (d.Hour % 12 == 0 ? 12 : d.Hour % 12).ToString(Inv).PadLeft(2) + d.ToString(":mm", Inv) + (d.Hour < 12 ? "AM" : "PM")
                };
            case K.Float:
                return FloatText(System.Convert.ToDouble(v, Inv));
            case K.Decimal:
                return System.Convert.ToDecimal(v, Inv).ToString("F" + src.Scale, Inv);
            default:
                return v is double dbl ? FloatText(dbl) : System.Convert.ToInt64(v, Inv).ToString(Inv);
        }
    }

    // float -> text with style 0: at most 6 significant digits, exponent with 3 digits (1.23457e+009).
    static string FloatText(double d)
    {
        var s = d.ToString("G6", Inv);
        int e = s.IndexOf('E');
        return e < 0 ? s : s[..e] + "e" + s[e + 1] + s[(e + 2)..].TrimStart('0').PadLeft(3, '0');
    }

    // A stored value as the .NET value that goes on the wire for a result column of type t.
    public static object ToClr(object v, SqlType t)
    {
        if (v == null || v is DBNull) return DBNull.Value;
        if (v is string s && !t.IsText && t.Kind != K.DateTime) v = Convert(s, SqlType.NVarChar, t);
        // Decimal columns go on the wire as double here, while SQL Server sends decimal values.
        return t.Kind switch
        {
            K.Bit => System.Convert.ToInt64(v, Inv) != 0,
            K.TinyInt => (object)System.Convert.ToByte(v, Inv),
            K.SmallInt => System.Convert.ToInt16(v, Inv),
            K.Int => System.Convert.ToInt32(v, Inv),
            K.BigInt => System.Convert.ToInt64(v, Inv),
            K.Float or K.Decimal => System.Convert.ToDouble(v, Inv),
            K.DateTime => v is string ds ? ParseStored(ds) : Epoch.AddDays(System.Convert.ToDouble(v, Inv)),
            K.Null => DBNull.Value,
            _ => ToText(v, v is double ? SqlType.Float : SqlType.Int)
        };
    }

    // A value as SQLite SQL literal text.
    public static string Literal(object v) => v switch
    {
        null => "NULL",
        string s => "'" + s.Replace("'", "''") + "'",
        double d => d.ToString("R", Inv) is var r && (r.Contains('.') || r.Contains('E')) ? r : r + ".0",
        _ => System.Convert.ToInt64(v, Inv).ToString(Inv)
    };
}
