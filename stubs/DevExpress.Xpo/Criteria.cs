// Stands in for DevExpress.Data.Filtering, the criteria language of XPO: the operator classes that 021_DigitalPro
// builds, their text form (ToString / Parse, as kept in saved searches) and their evaluation on loaded objects. The
// SQLite store turns the same trees into SQL with parameters (DB/SQLiteConnectionProvider.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace DevExpress.Data.Filtering
{
    public abstract class CriteriaOperator
    {
        public static CriteriaOperator Parse(string criteria, params object[] parameters)
        {
            return new CriteriaParser(criteria, parameters).ParseAll();
        }

        public override string ToString() { return CriteriaText.Of(this); }
    }

    public class OperandProperty : CriteriaOperator
    {
        public OperandProperty(string propertyName) { PropertyName = propertyName; }
        public string PropertyName { get; set; }
    }

    public class OperandValue : CriteriaOperator
    {
        public OperandValue(object value) { Value = value; }
        public object Value { get; set; }
    }

    public enum BinaryOperatorType { Equal, NotEqual, Greater, Less, LessOrEqual, GreaterOrEqual, Like }

    public class BinaryOperator : CriteriaOperator
    {
        public BinaryOperator(CriteriaOperator leftOperand, CriteriaOperator rightOperand, BinaryOperatorType type)
        {
            LeftOperand = leftOperand; RightOperand = rightOperand; OperatorType = type;
        }
        public BinaryOperator(string propertyName, object value, BinaryOperatorType type = BinaryOperatorType.Equal)
            : this(new OperandProperty(propertyName), new OperandValue(value), type) { }
        public CriteriaOperator LeftOperand { get; set; }
        public CriteriaOperator RightOperand { get; set; }
        public BinaryOperatorType OperatorType { get; set; }
    }

    public enum FunctionOperatorType { Upper, Lower }

    public class FunctionOperator : CriteriaOperator
    {
        public FunctionOperator(FunctionOperatorType type, params CriteriaOperator[] operands)
        {
            OperatorType = type;
            Operands.AddRange(operands);
        }
        public FunctionOperatorType OperatorType { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();
    }

    public enum GroupOperatorType { And, Or }

    public class GroupOperator : CriteriaOperator
    {
        public GroupOperator() { }
        public GroupOperator(GroupOperatorType type, params CriteriaOperator[] operands)
        {
            OperatorType = type;
            if (operands != null) Operands.AddRange(operands.Where(o => o != null));
        }
        public GroupOperatorType OperatorType { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();
    }

    public class CriteriaOperatorCollection : List<CriteriaOperator> { }

    public enum UnaryOperatorType { Not, IsNull }

    public class UnaryOperator : CriteriaOperator
    {
        public UnaryOperator(UnaryOperatorType type, CriteriaOperator operand) { OperatorType = type; Operand = operand; }
        public UnaryOperatorType OperatorType { get; set; }
        public CriteriaOperator Operand { get; set; }
    }

    public class NullOperator : UnaryOperator
    {
        public NullOperator(string propertyName) : base(UnaryOperatorType.IsNull, new OperandProperty(propertyName)) { }
        public NullOperator(CriteriaOperator operand) : base(UnaryOperatorType.IsNull, operand) { }
    }

    // "[Keywords][[KeywordName] = 'x']": true when an object of the collection fits the condition.
    public class ContainsOperator : CriteriaOperator
    {
        public ContainsOperator(string collectionProperty, CriteriaOperator condition)
        {
            CollectionProperty = new OperandProperty(collectionProperty); Condition = condition;
        }
        public OperandProperty CollectionProperty { get; set; }
        public CriteriaOperator Condition { get; set; }
    }

    // Evaluates a criteria on an object; property paths like "EXIF.Model" or "ImageUsed.OID" are read through XPO's
    // class metadata for persistent objects, by reflection otherwise.
    internal static class CriteriaEvaluator
    {
        public static bool Fit(CriteriaOperator criteria, object obj)
        {
            return criteria == null || Truth(Eval(criteria, obj));
        }

        static bool Truth(object v) { return v is bool b && b; }

        public static object Eval(CriteriaOperator c, object obj)
        {
            switch (c)
            {
                case null: return null;
                case OperandProperty p: return DevExpress.Xpo.Metadata.XPClassInfo.GetPathValue(obj, p.PropertyName);
                case OperandValue v: return v.Value is DevExpress.Xpo.XPBaseObject o ? DevExpress.Xpo.Session.KeyOf(o) : v.Value;
                case GroupOperator g:
                    return g.OperatorType == GroupOperatorType.And
                        ? g.Operands.All(x => Truth(Eval(x, obj)))
                        : g.Operands.Any(x => Truth(Eval(x, obj)));
                case NullOperator n: return IsNull(Eval(n.Operand, obj));
                case UnaryOperator u:
                    return u.OperatorType == UnaryOperatorType.IsNull ? IsNull(Eval(u.Operand, obj)) : (object)!Truth(Eval(u.Operand, obj));
                case ContainsOperator k:
                    var coll = DevExpress.Xpo.Metadata.XPClassInfo.GetPathValue(obj, k.CollectionProperty.PropertyName) as IEnumerable;
                    return coll != null && coll.Cast<object>().Any(e => Fit(k.Condition, e));
                case FunctionOperator f:
                    var text = Eval(f.Operands[0], obj) as string;
                    if (text == null) return null;
                    return f.OperatorType == FunctionOperatorType.Upper ? text.ToUpperInvariant() : text.ToLowerInvariant();
                case BinaryOperator b:
                    var l = Eval(b.LeftOperand, obj);
                    var r = Eval(b.RightOperand, obj);
                    if (b.OperatorType == BinaryOperatorType.Like)
                        return l != null && r != null && LikeRegex(Convert.ToString(r, CultureInfo.InvariantCulture)).IsMatch(Convert.ToString(l, CultureInfo.InvariantCulture));
                    if (IsNull(l) || IsNull(r)) return false;
                    int cmp = Compare(l, r);
                    switch (b.OperatorType)
                    {
                        case BinaryOperatorType.Equal: return cmp == 0;
                        case BinaryOperatorType.NotEqual: return cmp != 0;
                        case BinaryOperatorType.Greater: return cmp > 0;
                        case BinaryOperatorType.Less: return cmp < 0;
                        case BinaryOperatorType.GreaterOrEqual: return cmp >= 0;
                        default: return cmp <= 0;
                    }
            }
            throw new NotSupportedException(c.GetType().Name);
        }

        // XPO keeps DateTime.MinValue as a database null.
        static bool IsNull(object v) { return v == null || v is DBNull || (v is DateTime d && d == DateTime.MinValue); }

        internal static int Compare(object a, object b)
        {
            if (a is DevExpress.Xpo.XPBaseObject oa) a = DevExpress.Xpo.Session.KeyOf(oa);
            if (b is DevExpress.Xpo.XPBaseObject ob) b = DevExpress.Xpo.Session.KeyOf(ob);
            if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
            if (a is string || b is string)
                return string.CompareOrdinal(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture));
            if (a is DateTime || b is DateTime) return Convert.ToDateTime(a).CompareTo(Convert.ToDateTime(b));
            if (IsNumber(a) && IsNumber(b)) return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b));
            return a.Equals(b) ? 0 : Comparer.Default.Compare(a, b);
        }

        static bool IsNumber(object v) { return v is Enum || v is bool || (v is IConvertible && !(v is string) && !(v is DateTime) && !(v is char)); }

        static readonly Dictionary<string, Regex> likes = new Dictionary<string, Regex>();
        static Regex LikeRegex(string pattern)
        {
            lock (likes)
            {
                if (!likes.TryGetValue(pattern, out var rx))
                {
                    var sb = new StringBuilder("^");
                    foreach (var ch in pattern)
                        sb.Append(ch == '%' ? ".*" : ch == '_' ? "." : Regex.Escape(ch.ToString()));
                    likes[pattern] = rx = new Regex(sb.Append('$').ToString(), RegexOptions.IgnoreCase | RegexOptions.Singleline);
                }
                return rx;
            }
        }

    }

    internal static class CriteriaText
    {
        public static string Of(CriteriaOperator c)
        {
            switch (c)
            {
                case null: return "";
                case OperandProperty p: return "[" + p.PropertyName + "]";
                case OperandValue v: return Value(v.Value);
                case GroupOperator g:
                    return "(" + string.Join(g.OperatorType == GroupOperatorType.And ? " And " : " Or ", g.Operands.Select(Of)) + ")";
                case NullOperator n: return Of(n.Operand) + " Is Null";
                case UnaryOperator u: return u.OperatorType == UnaryOperatorType.IsNull ? Of(u.Operand) + " Is Null" : "Not (" + Of(u.Operand) + ")";
                case ContainsOperator k: return Of(k.CollectionProperty) + "[" + Of(k.Condition) + "]";
                case FunctionOperator f: return f.OperatorType + "(" + string.Join(", ", f.Operands.Select(Of)) + ")";
                case BinaryOperator b:
                    return Of(b.LeftOperand) + " " + Ops[(int)b.OperatorType] + " " + Of(b.RightOperand);
            }
            return c.GetType().Name;
        }

        internal static readonly string[] Ops = { "=", "<>", ">", "<", "<=", ">=", "Like" };

        static string Value(object v)
        {
            if (v is DevExpress.Xpo.XPBaseObject o) v = DevExpress.Xpo.Session.KeyOf(o);
            switch (v)
            {
                case null: return "null";
                case string s: return "'" + s.Replace("'", "''") + "'";
                case DateTime d: return "#" + d.ToString("yyyy-MM-dd HH:mm:ss.fffffff", CultureInfo.InvariantCulture) + "#";
                case bool b: return b ? "True" : "False";
                case Enum e: return Convert.ToInt64(e).ToString(CultureInfo.InvariantCulture);
                case IFormattable f: return f.ToString(null, CultureInfo.InvariantCulture);
            }
            return "'" + v.ToString().Replace("'", "''") + "'";
        }
    }

    internal sealed class CriteriaParser
    {
        readonly string s;
        readonly object[] args;
        int pos, argIndex;

        public CriteriaParser(string text, object[] parameters) { s = text ?? ""; args = parameters ?? new object[0]; }

        public CriteriaOperator ParseAll()
        {
            Skip();
            if (pos >= s.Length) return null;
            var c = Or();
            Skip();
            if (pos < s.Length) throw Error("unexpected text");
            return c;
        }

        Exception Error(string what) { return new FormatException("Criteria parse error (" + what + ") at " + pos + ": " + s); }

        void Skip() { while (pos < s.Length && char.IsWhiteSpace(s[pos])) pos++; }

        bool Word(string w)
        {
            Skip();
            if (string.Compare(s, pos, w, 0, w.Length, StringComparison.OrdinalIgnoreCase) != 0) return false;
            int end = pos + w.Length;
            if (char.IsLetter(w[0]) && end < s.Length && (char.IsLetterOrDigit(s[end]) || s[end] == '_')) return false;
            pos = end;
            return true;
        }

        CriteriaOperator Or()
        {
            var l = And();
            while (Word("Or") || Word("||")) l = Merge(GroupOperatorType.Or, l, And());
            return l;
        }

        CriteriaOperator And()
        {
            var l = Not();
            while (Word("And") || Word("&&")) l = Merge(GroupOperatorType.And, l, Not());
            return l;
        }

        static CriteriaOperator Merge(GroupOperatorType t, CriteriaOperator l, CriteriaOperator r)
        {
            if (l is GroupOperator g && g.OperatorType == t) { g.Operands.Add(r); return g; }
            return new GroupOperator(t, l, r);
        }

        CriteriaOperator Not()
        {
            if (Word("Not") || Word("!")) return new UnaryOperator(UnaryOperatorType.Not, Not());
            return Comparison();
        }

        CriteriaOperator Comparison()
        {
            var l = Primary();
            if (Word("Is"))
            {
                bool not = Word("Not");
                if (!Word("Null")) throw Error("Null expected");
                var n = new NullOperator(l);
                return not ? new UnaryOperator(UnaryOperatorType.Not, n) : (CriteriaOperator)n;
            }
            if (Word("Like")) return new BinaryOperator(l, Primary(), BinaryOperatorType.Like);
            string[] ops = { "==", "<>", "!=", ">=", "<=", "=", ">", "<" };
            BinaryOperatorType[] types = { BinaryOperatorType.Equal, BinaryOperatorType.NotEqual, BinaryOperatorType.NotEqual, BinaryOperatorType.GreaterOrEqual, BinaryOperatorType.LessOrEqual, BinaryOperatorType.Equal, BinaryOperatorType.Greater, BinaryOperatorType.Less };
            for (int i = 0; i < ops.Length; i++)
                if (Word(ops[i])) return new BinaryOperator(l, Primary(), types[i]);
            return l;
        }

        CriteriaOperator Primary()
        {
            Skip();
            if (pos >= s.Length) throw Error("operand expected");
            char ch = s[pos];
            if (ch == '(')
            {
                pos++;
                var c = Or();
                if (!Word(")")) throw Error(") expected");
                return c;
            }
            if (ch == '[')
            {
                var prop = new OperandProperty(Until(']'));
                Skip();
                if (pos < s.Length && s[pos] == '[')
                {
                    pos++;
                    var cond = Or();
                    if (!Word("]")) throw Error("] expected");
                    return new ContainsOperator(prop.PropertyName, cond);
                }
                return prop;
            }
            if (ch == '\'')
            {
                var sb = new StringBuilder();
                pos++;
                while (true)
                {
                    if (pos >= s.Length) throw Error("unclosed string");
                    if (s[pos] == '\'')
                    {
                        if (pos + 1 < s.Length && s[pos + 1] == '\'') { sb.Append('\''); pos += 2; continue; }
                        pos++;
                        break;
                    }
                    sb.Append(s[pos++]);
                }
                return new OperandValue(sb.ToString());
            }
            if (ch == '#') return new OperandValue(ParseDate(Until('#')));
            if (ch == '?') { pos++; return new OperandValue(argIndex < args.Length ? args[argIndex++] : null); }
            if (char.IsDigit(ch) || ch == '-' || ch == '.')
            {
                int start = pos++;
                while (pos < s.Length && (char.IsDigit(s[pos]) || s[pos] == '.')) pos++;
                var num = s.Substring(start, pos - start);
                if (num.Contains(".")) return new OperandValue(double.Parse(num, CultureInfo.InvariantCulture));
                long n = long.Parse(num, CultureInfo.InvariantCulture);
                return new OperandValue(n >= int.MinValue && n <= int.MaxValue ? (object)(int)n : n);
            }
            if (Word("True")) return new OperandValue(true);
            if (Word("False")) return new OperandValue(false);
            if (Word("Null")) return new OperandValue(null);
            if (char.IsLetter(ch) || ch == '_')
            {
                int start = pos;
                while (pos < s.Length && (char.IsLetterOrDigit(s[pos]) || s[pos] == '_' || s[pos] == '.')) pos++;
                return new OperandProperty(s.Substring(start, pos - start));
            }
            throw Error("operand expected");
        }

        string Until(char close)
        {
            int start = ++pos;
            int end = s.IndexOf(close, start);
            if (end < 0) throw Error(close + " expected");
            pos = end + 1;
            return s.Substring(start, end - start);
        }

        static DateTime ParseDate(string text)
        {
            if (DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d)) return d;
            return DateTime.Parse(text, CultureInfo.CurrentCulture);
        }
    }
}
