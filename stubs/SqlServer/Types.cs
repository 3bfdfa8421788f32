// Replaces Microsoft SQL Server's data types and implicit conversions (strings into numbers and dates,
// dates as dd/mm/yyyy text, '' as 1900-01-01), mapped onto PostgreSQL types.
using System.Globalization;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

public enum Kind { Unknown, Text, Int, Num, Date, Time, Bool, Bin }

public sealed class SqlType
{
    public Kind Kind; public string Pg; public int Len = -1, Scale; public bool Fixed;
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    /// <summary>The type of a T-SQL data type reference; inCast gives VARCHAR/CHAR without length 30 characters, DECLARE 1.</summary>
    public static SqlType Of(DataTypeReference d, bool inCast)
    {
        var name = d is SqlDataTypeReference s ? s.SqlDataTypeOption.ToString().ToUpperInvariant() : d.Name.BaseIdentifier.Value.ToUpperInvariant();
        var args = (d as ParameterizedDataTypeReference)?.Parameters ?? new List<Literal>();
        bool max = args.Count > 0 && args[0] is MaxLiteral;
        int A(int i, int def) => args.Count > i && int.TryParse(args[i].Value, out var v) ? v : def;
        switch (name)
        {
            case "INT": case "INTEGER": return new SqlType { Kind = Kind.Int, Pg = "integer" };
            case "BIGINT": return new SqlType { Kind = Kind.Int, Pg = "bigint" };
            // TINYINT maps to smallint in this stub, so it keeps negative values and values above
            // 255. SQL Server's tinyint holds only 0 to 255.
            case "SMALLINT": case "TINYINT": return new SqlType { Kind = Kind.Int, Pg = "smallint" };
            case "BIT": return new SqlType { Kind = Kind.Bool, Pg = "boolean" };
            case "DECIMAL": case "NUMERIC": case "DEC":
            { int p = A(0, 18), sc = A(1, 0); return new SqlType { Kind = Kind.Num, Pg = $"numeric({p},{sc})", Scale = sc }; }
            case "MONEY": return new SqlType { Kind = Kind.Num, Pg = "numeric(19,4)", Scale = 4 };
            case "SMALLMONEY": return new SqlType { Kind = Kind.Num, Pg = "numeric(10,4)", Scale = 4 };
            // REAL is a four-byte float in SQL Server, but this stub widens it to double
            // precision, as it does FLOAT with a small precision argument.
            case "FLOAT": case "REAL": return new SqlType { Kind = Kind.Num, Pg = "double precision", Scale = -1 };
            case "CHAR": case "NCHAR":
            { int n = A(0, inCast ? 30 : 1); return new SqlType { Kind = Kind.Text, Pg = $"char({n})", Len = n, Fixed = true }; }
            case "VARCHAR": case "NVARCHAR": case "SYSNAME":
                if (max) return new SqlType { Kind = Kind.Text, Pg = "text" };
                { int n = A(0, name == "SYSNAME" ? 128 : inCast ? 30 : 1); return new SqlType { Kind = Kind.Text, Pg = $"varchar({n})", Len = n }; }
            case "TEXT": case "NTEXT": case "XML": return new SqlType { Kind = Kind.Text, Pg = "text" };
            // This stub drops the offset of DATETIMEOFFSET, keeps only milliseconds for DATETIME2
            // and does not round SMALLDATETIME to the minute. SQL Server keeps the offset, stores
            // up to seven fraction digits and rounds smalldatetime.
            case "DATETIME": case "SMALLDATETIME": case "DATETIME2": case "DATETIMEOFFSET": return new SqlType { Kind = Kind.Date, Pg = "timestamp(3)" };
            case "DATE": return new SqlType { Kind = Kind.Date, Pg = "date" };
            case "TIME": return new SqlType { Kind = Kind.Time, Pg = "time(0)" };
            case "IMAGE": case "VARBINARY": case "BINARY": case "TIMESTAMP": case "ROWVERSION": return new SqlType { Kind = Kind.Bin, Pg = "bytea" };
            case "UNIQUEIDENTIFIER": return new SqlType { Kind = Kind.Text, Pg = "uuid" };
            default: throw new SqlError(2715, 16, $"Column, parameter, or variable: Cannot find data type {name}.");
        }
    }

    /// <summary>The kind of a PostgreSQL column type from information_schema.</summary>
    public static Kind FromPg(string dataType) => dataType switch
    {
        "integer" or "bigint" or "smallint" => Kind.Int,
        "numeric" or "double precision" or "real" or "money" => Kind.Num,
        "boolean" => Kind.Bool,
        "bytea" => Kind.Bin,
        "date" => Kind.Date,
        _ when dataType.StartsWith("timestamp") => Kind.Date,
        _ when dataType.StartsWith("time") => Kind.Time,
        _ => Kind.Text,
    };

    public static Kind KindOfValue(object v) => v switch
    {
        null or DBNull => Kind.Unknown, string => Kind.Text, int or long or short or byte => Kind.Int,
        decimal or double or float => Kind.Num, DateTime => Kind.Date, TimeSpan => Kind.Time, bool => Kind.Bool, byte[] => Kind.Bin, _ => Kind.Text,
    };

    /// <summary>Converts a value into this type as SQL Server does on assignment.</summary>
    public object Coerce(object v)
    {
        if (v == null || v is DBNull) return null;
        switch (Kind)
        {
            case Kind.Int:
            {
                // This stub parses a string with a fraction, such as '1.5', as a decimal and
                // truncates it to 1. SQL Server instead raises a conversion error when that string
                // goes into an int.
                var d = ToNumber(v); return Pg == "bigint" ? (object)(long)decimal.Truncate(d) : Pg == "smallint" ? (short)decimal.Truncate(d) : (int)decimal.Truncate(d);
            }
            case Kind.Num:
                if (Scale < 0) return Convert.ToDouble(ToNumber(v));
                return Math.Round(ToNumber(v), Scale, MidpointRounding.AwayFromZero) + new decimal(0, 0, 0, false, (byte)Scale);
            // This stub turns text other than '1' or 'true' into false. SQL Server makes any other
            // nonzero numeric text 1 and rejects non-numeric text.
            case Kind.Bool: return v is bool b ? b : v is string s ? s.Trim() == "1" || s.Trim().Equals("true", StringComparison.OrdinalIgnoreCase) : ToNumber(v) != 0;
            case Kind.Date: return ToDate(v);
            case Kind.Time: return v is TimeSpan ts ? ts : ToDate(v).TimeOfDay;
            case Kind.Bin: return v as byte[] ?? System.Text.Encoding.Latin1.GetBytes(ToText(v));
            default:
            {
                var str = ToText(v);
                if (Len > 0 && str.Length > Len) str = str[..Len];
                if (Fixed && Len > 0) str = str.PadRight(Len);
                return str;
            }
        }
    }

    public static decimal ToNumber(object v)
    {
        switch (v)
        {
            case bool b: return b ? 1 : 0;
            case string s:
                s = s.Trim();
                // Blank text becomes 0 for every numeric target in this stub. SQL Server gives 0
                // for integer types but raises a conversion error for decimal and numeric.
                if (s == "") return 0;
                if (decimal.TryParse(s, NumberStyles.Float, Inv, out var d)) return d;
                throw new SqlError(8114, 16, $"Error converting data type varchar to numeric. Value: '{s}'.");
            case DateTime dt: return (decimal)(dt - new DateTime(1900, 1, 1)).TotalDays;
            default: return Convert.ToDecimal(v, Inv);
        }
    }

    static readonly string[] DateFormats = {
        "d/M/yyyy", "d/M/yyyy H:m", "d/M/yyyy H:m:s", "d/M/yyyy H:m:s.FFFFFFF", "d/M/yyyy h:m:s tt", "d/M/yy",
        "yyyy-M-d", "yyyy-M-d H:m:s", "yyyy-M-d H:m:s.FFFFFFF", "yyyy-M-dTH:m:s", "yyyy-M-dTH:m:s.FFFFFFF", "yyyyMMdd", "yyyyMMdd H:m:s",
        "d-M-yyyy", "d.M.yyyy", "MMM d yyyy h:mmtt", "MMM d yyyy" };
    public static DateTime ToDate(object v)
    {
        if (v is DateTime dt) return dt;
        if (v is string s)
        {
            s = s.Trim();
            if (s == "") return new DateTime(1900, 1, 1);
            s = s.Replace("a.m.", "AM").Replace("p.m.", "PM").Replace("a. m.", "AM").Replace("p. m.", "PM");
            if (DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces, out var d)) return d;
            if (TimeSpan.TryParse(s, Inv, out var t) && s.Contains(':')) return new DateTime(1900, 1, 1) + t;
            throw new SqlError(241, 16, "Conversion failed when converting date and/or time from character string.");
        }
        if (v is TimeSpan ts) return new DateTime(1900, 1, 1) + ts;
        return new DateTime(1900, 1, 1).AddDays((double)ToNumber(v));
    }

    public static string ToText(object v) => v switch
    {
        string s => s,
        bool b => b ? "1" : "0",
        DateTime d => d.ToString("MMM d yyyy h:mmtt", Inv),
        double f => f.ToString("R", Inv),
        TimeSpan t => t.ToString(@"hh\:mm\:ss", Inv),
        _ => Convert.ToString(v, Inv),
    };

    /// <summary>A PostgreSQL literal of a value, converted to the wanted kind when it is known.</summary>
    public static string Literal(object v, Kind want)
    {
        if (v == null || v is DBNull) return "NULL";
        if (want != Kind.Unknown && want != KindOfValue(v))
        {
            try
            {
                v = want switch
                {
                    Kind.Int or Kind.Num => v is string s && s.Trim() == "" ? 0 : ToNumber(v),
                    Kind.Date => ToDate(v),
                    Kind.Time => v is TimeSpan ? v : v is string ts && TimeSpan.TryParse(ts.Trim(), Inv, out var t) ? t : ToDate(v).TimeOfDay,
                    Kind.Bool => new SqlType { Kind = Kind.Bool }.Coerce(v),
                    Kind.Text => ToText(v),
                    _ => v,
                };
            }
            catch (SqlError) when (v is string) { }
        }
        return v switch
        {
            string s => "'" + s.Replace("'", "''") + "'",
            bool b => b ? "true" : "false",
            int or long or short or byte => Convert.ToString(v, Inv) is var n && n.StartsWith('-') ? $"({n})" : Convert.ToString(v, Inv),
            decimal d => d < 0 ? $"({d.ToString(Inv)})" : d.ToString(Inv),
            double f => $"({f.ToString("R", Inv)}::float8)",
            float f => $"({f.ToString("R", Inv)}::float8)",
            DateTime dt => $"'{dt:yyyy-MM-dd HH:mm:ss.fff}'::timestamp",
            TimeSpan t => $"'{t:hh\\:mm\\:ss}'::time",
            byte[] b => $"'\\x{Convert.ToHexString(b)}'::bytea",
            _ => "'" + Convert.ToString(v, Inv).Replace("'", "''") + "'",
        };
    }
}
