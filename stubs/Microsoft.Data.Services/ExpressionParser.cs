// Stand-in for the WCF Data Services 5.x server (Microsoft.Data.Services), written from its callers:
// reads OData V3 URI expressions ($filter, $orderby, key values, operation parameters) into LINQ expressions
// over the entity type, in the forms the client stand-in writes them.
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Xml;

namespace System.Data.Services
{
    internal class ExpressionParser
    {
        private readonly string Text;
        private int Pos;
        private readonly Dictionary<string, ParameterExpression> RangeVariables = new Dictionary<string, ParameterExpression>();
        private ParameterExpression It;

        private ExpressionParser(string text, ParameterExpression it)
        {
            Text = text;
            It = it;
        }

        /// <summary>x => filter, over the entity type.</summary>
        internal static LambdaExpression Filter(Type entityType, string filter)
        {
            var it = Expression.Parameter(entityType, "it");
            var parser = new ExpressionParser(filter, it);
            var body = parser.ParseExpression();
            parser.ExpectEnd();
            if (body.Type != typeof(bool))
                body = Expression.Equal(body, Expression.Constant(true, body.Type));
            return Expression.Lambda(body, it);
        }

        /// <summary>The "expr [asc|desc]" items of an $orderby as (x => expr, descending).</summary>
        internal static List<(LambdaExpression Key, bool Descending)> OrderBy(Type entityType, string orderBy)
        {
            var result = new List<(LambdaExpression, bool)>();
            var it = Expression.Parameter(entityType, "it");
            var parser = new ExpressionParser(orderBy, it);
            while (true)
            {
                var key = parser.ParseExpression();
                bool descending = false;
                if (parser.TryKeyword("desc")) descending = true;
                else parser.TryKeyword("asc");
                result.Add((Expression.Lambda(key, it), descending));
                parser.SkipSpaces();
                if (parser.Pos >= parser.Text.Length) break;
                parser.Expect(",");
            }
            return result;
        }

        /// <summary>A URI literal ('text', 12, 1.5M, datetime'...', guid'...', true, null ...) as a CLR value.</summary>
        internal static object Literal(string text)
        {
            var parser = new ExpressionParser(text, null);
            var e = parser.ParsePrimary();
            parser.ExpectEnd();
            if (e is ConstantExpression c) return c.Value;
            throw new DataServiceException(400, "'" + text + "' is not a literal.");
        }

        // ---- grammar: or > and > equality/relational > additive > multiplicative > unary > primary ----

        private Expression ParseExpression()
        {
            var left = ParseAnd();
            while (TryKeyword("or"))
                left = Expression.OrElse(ToBool(left), ToBool(ParseAnd()));
            return left;
        }

        private Expression ParseAnd()
        {
            var left = ParseComparison();
            while (TryKeyword("and"))
                left = Expression.AndAlso(ToBool(left), ToBool(ParseComparison()));
            return left;
        }

        private Expression ParseComparison()
        {
            var left = ParseAdditive();
            while (true)
            {
                string op = new[] { "eq", "ne", "gt", "ge", "lt", "le" }.FirstOrDefault(TryKeyword);
                if (op == null) return left;
                left = Compare(op, left, ParseAdditive());
            }
        }

        private Expression ParseAdditive()
        {
            var left = ParseMultiplicative();
            while (true)
            {
                if (TryKeyword("add")) left = Arithmetic(ExpressionType.Add, left, ParseMultiplicative());
                else if (TryKeyword("sub")) left = Arithmetic(ExpressionType.Subtract, left, ParseMultiplicative());
                else return left;
            }
        }

        private Expression ParseMultiplicative()
        {
            var left = ParseUnary();
            while (true)
            {
                if (TryKeyword("mul")) left = Arithmetic(ExpressionType.Multiply, left, ParseUnary());
                else if (TryKeyword("div")) left = Arithmetic(ExpressionType.Divide, left, ParseUnary());
                else if (TryKeyword("mod")) left = Arithmetic(ExpressionType.Modulo, left, ParseUnary());
                else return left;
            }
        }

        private Expression ParseUnary()
        {
            if (TryKeyword("not")) return Expression.Not(ToBool(ParseUnary()));
            SkipSpaces();
            if (Pos < Text.Length && Text[Pos] == '-' && Pos + 1 < Text.Length && !char.IsDigit(Text[Pos + 1]))
            {
                Pos++;
                return Expression.Negate(ParseUnary());
            }
            return ParsePrimary();
        }

        private Expression ParsePrimary()
        {
            SkipSpaces();
            if (Pos >= Text.Length) throw Syntax("an operand");
            char c = Text[Pos];
            if (c == '(')
            {
                Pos++;
                var inner = ParseExpression();
                Expect(")");
                return inner;
            }
            if (c == '\'') return Expression.Constant(ReadQuoted());
            if (char.IsDigit(c) || c == '-') return ParseNumber();

            string name = ReadIdentifier();
            if (name.Length == 0) throw Syntax("an operand");
            SkipSpaces();
            if (Pos < Text.Length && Text[Pos] == '\'')
                return TypedLiteral(name, ReadQuoted());
            switch (name)
            {
                case "true": return Expression.Constant(true);
                case "false": return Expression.Constant(false);
                case "null": return Expression.Constant(null);
            }
            if (Pos < Text.Length && Text[Pos] == '(')
                return ParseFunction(name);
            return ParseMemberPath(name);
        }

        private Expression ParseMemberPath(string first)
        {
            Expression current;
            string name = first;
            if (RangeVariables.TryGetValue(first, out var variable))
            {
                current = variable;
                if (!TryChar('/')) return current;
                name = ReadIdentifier();
            }
            else
            {
                current = It ?? throw Syntax("a literal");
            }
            while (true)
            {
                if (name == "any" || name == "all")
                {
                    if (TryChar('(')) return ParseLambda(name, current);
                }
                var property = current.Type.GetProperty(name, BindingFlags.Public | BindingFlags.Instance);
                if (property == null) throw new DataServiceException(400, "No property '" + name + "' on type '" + current.Type.Name + "'.");
                current = Expression.Property(current, property);
                if (!TryChar('/')) return current;
                name = ReadIdentifier();
            }
        }

        /// <summary>path/any(x: expr) and path/all(x: expr) over a navigation collection.</summary>
        private Expression ParseLambda(string kind, Expression source)
        {
            var element = ElementType(source.Type) ?? throw new DataServiceException(400, kind + " needs a collection.");
            SkipSpaces();
            if (TryChar(')'))
                return Expression.Call(typeof(Enumerable), "Any", new[] { element }, source);
            string name = ReadIdentifier();
            Expect(":");
            var parameter = Expression.Parameter(element, name);
            RangeVariables[name] = parameter;
            var body = ToBool(ParseExpression());
            RangeVariables.Remove(name);
            Expect(")");
            return Expression.Call(typeof(Enumerable), kind == "any" ? "Any" : "All", new[] { element }, source, Expression.Lambda(body, parameter));
        }

        private Expression ParseFunction(string name)
        {
            Expect("(");
            var args = new List<Expression>();
            SkipSpaces();
            if (!TryChar(')'))
            {
                do { args.Add(ParseExpression()); } while (TryChar(','));
                Expect(")");
            }
            Expression Str(int i) => args[i];
            switch (name)
            {
                case "substringof": return Call(Str(1), "Contains", Str(0));
                case "startswith": return Call(Str(0), "StartsWith", Str(1));
                case "endswith": return Call(Str(0), "EndsWith", Str(1));
                case "tolower": return Call(Str(0), "ToLower");
                case "toupper": return Call(Str(0), "ToUpper");
                case "trim": return Call(Str(0), "Trim");
                case "indexof": return Call(Str(0), "IndexOf", Str(1));
                case "replace": return Call(Str(0), "Replace", Str(1), Str(2));
                case "length": return Expression.Property(Str(0), "Length");
                case "substring":
                    return args.Count == 2 ? Call(Str(0), "Substring", ToType(args[1], typeof(int))) : Call(Str(0), "Substring", ToType(args[1], typeof(int)), ToType(args[2], typeof(int)));
                case "concat":
                    return Expression.Call(typeof(string).GetMethod("Concat", new[] { typeof(string), typeof(string) }), ToType(args[0], typeof(string)), ToType(args[1], typeof(string)));
                case "year": case "month": case "day": case "hour": case "minute": case "second":
                    return Expression.Property(NotNullable(args[0]), char.ToUpperInvariant(name[0]) + name.Substring(1));
                case "round": case "floor": case "ceiling":
                    var value = NotNullable(args[0]);
                    string method = char.ToUpperInvariant(name[0]) + name.Substring(1);
                    return Expression.Call(typeof(Math).GetMethod(method, new[] { value.Type }), value);
            }
            // Functions such as isof and cast reach this error in this stub and get a 400, whereas
            // the WCF Data Services server accepts them in $filter.
            throw new DataServiceException(400, "Unknown function '" + name + "'.");
        }

        private static Expression Call(Expression instance, string method, params Expression[] args)
        {
            var mi = instance.Type.GetMethod(method, args.Select(a => a.Type == typeof(object) ? typeof(string) : a.Type).ToArray());
            if (mi == null) throw new DataServiceException(400, "No function '" + method + "' for type '" + instance.Type.Name + "'.");
            return Expression.Call(instance, mi, args.Select((a, i) => ToType(a, mi.GetParameters()[i].ParameterType)));
        }

        private Expression ParseNumber()
        {
            int start = Pos;
            if (Text[Pos] == '-') Pos++;
            while (Pos < Text.Length && (char.IsDigit(Text[Pos]) || Text[Pos] == '.' || Text[Pos] == 'E' || Text[Pos] == 'e' ||
                                         ((Text[Pos] == '+' || Text[Pos] == '-') && (Text[Pos - 1] == 'E' || Text[Pos - 1] == 'e'))))
                Pos++;
            string number = Text.Substring(start, Pos - start);
            char suffix = Pos < Text.Length ? char.ToUpperInvariant(Text[Pos]) : ' ';
            var inv = CultureInfo.InvariantCulture;
            switch (suffix)
            {
                case 'M': Pos++; return Expression.Constant(decimal.Parse(number, NumberStyles.Float, inv));
                case 'L': Pos++; return Expression.Constant(long.Parse(number, inv));
                case 'D': Pos++; return Expression.Constant(double.Parse(number, NumberStyles.Float, inv));
                case 'F': Pos++; return Expression.Constant(float.Parse(number, NumberStyles.Float, inv));
            }
            if (number.IndexOfAny(new[] { '.', 'E', 'e' }) >= 0) return Expression.Constant(double.Parse(number, NumberStyles.Float, inv));
            if (int.TryParse(number, NumberStyles.Integer, inv, out int i)) return Expression.Constant(i);
            return Expression.Constant(long.Parse(number, inv));
        }

        private static Expression TypedLiteral(string prefix, string value)
        {
            switch (prefix.ToLowerInvariant())
            {
                case "datetime": return Expression.Constant(DateTime.Parse(value, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind));
                case "datetimeoffset": return Expression.Constant(XmlConvert.ToDateTimeOffset(value));
                case "time": return Expression.Constant(XmlConvert.ToTimeSpan(value));
                case "guid": return Expression.Constant(Guid.Parse(value));
                case "x": case "binary":
                    return Expression.Constant(Enumerable.Range(0, value.Length / 2).Select(i => Convert.ToByte(value.Substring(i * 2, 2), 16)).ToArray());
            }
            throw new DataServiceException(400, "Unknown literal type '" + prefix + "'.");
        }

        // ---- typing ----

        private static Expression ToBool(Expression e) => e.Type == typeof(bool) ? e : ToType(e, typeof(bool));

        private static Expression NotNullable(Expression e) => System.Nullable.GetUnderlyingType(e.Type) != null ? Expression.Property(e, "Value") : e;

        private static Expression ToType(Expression e, Type type)
        {
            if (e.Type == type) return e;
            if (e is ConstantExpression c && c.Value == null) return Expression.Constant(null, type);
            if (e is ConstantExpression k && System.Nullable.GetUnderlyingType(type) is Type u && !k.Type.IsEnum && k.Value is IConvertible)
                return Expression.Constant(Convert.ChangeType(k.Value, u, CultureInfo.InvariantCulture), type);
            if (e is ConstantExpression k2 && type.IsPrimitive && k2.Value is IConvertible)
                return Expression.Constant(Convert.ChangeType(k2.Value, type, CultureInfo.InvariantCulture), type);
            return Expression.Convert(e, type);
        }

        private static readonly Type[] NumericOrder = { typeof(byte), typeof(short), typeof(int), typeof(long), typeof(float), typeof(double), typeof(decimal) };

        /// <summary>Brings both sides to one type: a null takes the other side's type, numbers widen, a nullable side lifts the other.</summary>
        private static void Unify(ref Expression left, ref Expression right)
        {
            if (left.Type == right.Type) return;
            bool leftNull = left is ConstantExpression lc && lc.Value == null;
            bool rightNull = right is ConstantExpression rc && rc.Value == null;
            if (rightNull) { right = Expression.Constant(null, NullableOf(left.Type)); left = ToType(left, right.Type); return; }
            if (leftNull) { left = Expression.Constant(null, NullableOf(right.Type)); right = ToType(right, left.Type); return; }
            var lt = System.Nullable.GetUnderlyingType(left.Type) ?? left.Type;
            var rt = System.Nullable.GetUnderlyingType(right.Type) ?? right.Type;
            var common = lt;
            if (lt != rt)
            {
                int li = Array.IndexOf(NumericOrder, lt), ri = Array.IndexOf(NumericOrder, rt);
                if (li < 0 || ri < 0) throw new DataServiceException(400, "Can't compare " + lt.Name + " with " + rt.Name + ".");
                common = NumericOrder[Math.Max(li, ri)];
                // a constant takes the member's type rather than widening the member
                if (left is ConstantExpression && ri >= 0 && !(right is ConstantExpression)) common = rt;
                if (right is ConstantExpression && li >= 0 && !(left is ConstantExpression)) common = lt;
            }
            bool nullable = System.Nullable.GetUnderlyingType(left.Type) != null || System.Nullable.GetUnderlyingType(right.Type) != null;
            var target = nullable ? NullableOf(common) : common;
            left = ToType(left, target);
            right = ToType(right, target);
        }

        private static Type NullableOf(Type t) => t.IsValueType && System.Nullable.GetUnderlyingType(t) == null ? typeof(Nullable<>).MakeGenericType(t) : t;

        private static Expression Compare(string op, Expression left, Expression right)
        {
            Unify(ref left, ref right);
            if (left.Type == typeof(string) && op != "eq" && op != "ne")
            {
                left = Expression.Call(typeof(string).GetMethod("Compare", new[] { typeof(string), typeof(string) }), left, right);
                right = Expression.Constant(0);
            }
            switch (op)
            {
                case "eq": return Expression.Equal(left, right);
                case "ne": return Expression.NotEqual(left, right);
                case "gt": return Expression.GreaterThan(left, right);
                case "ge": return Expression.GreaterThanOrEqual(left, right);
                case "lt": return Expression.LessThan(left, right);
                default: return Expression.LessThanOrEqual(left, right);
            }
        }

        private static Expression Arithmetic(ExpressionType type, Expression left, Expression right)
        {
            Unify(ref left, ref right);
            return Expression.MakeBinary(type, left, right);
        }

        internal static Type ElementType(Type type)
        {
            if (type == typeof(string)) return null;
            var enumerable = type.IsGenericType && type.GetGenericTypeDefinition() == typeof(IEnumerable<>) ? type
                : type.GetInterfaces().FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>));
            return enumerable?.GetGenericArguments()[0];
        }

        // ---- lexing ----

        private void SkipSpaces()
        {
            while (Pos < Text.Length && char.IsWhiteSpace(Text[Pos])) Pos++;
        }

        private bool TryChar(char c)
        {
            SkipSpaces();
            if (Pos < Text.Length && Text[Pos] == c) { Pos++; return true; }
            return false;
        }

        private void Expect(string token)
        {
            SkipSpaces();
            if (string.CompareOrdinal(Text, Pos, token, 0, token.Length) != 0) throw Syntax("'" + token + "'");
            Pos += token.Length;
        }

        private void ExpectEnd()
        {
            SkipSpaces();
            if (Pos < Text.Length) throw Syntax("the end");
        }

        private bool TryKeyword(string keyword)
        {
            SkipSpaces();
            if (string.CompareOrdinal(Text, Pos, keyword, 0, keyword.Length) != 0) return false;
            int end = Pos + keyword.Length;
            if (end < Text.Length && (char.IsLetterOrDigit(Text[end]) || Text[end] == '_')) return false;
            Pos = end;
            return true;
        }

        private string ReadIdentifier()
        {
            SkipSpaces();
            int start = Pos;
            while (Pos < Text.Length && (char.IsLetterOrDigit(Text[Pos]) || Text[Pos] == '_' || Text[Pos] == '.')) Pos++;
            return Text.Substring(start, Pos - start);
        }

        private string ReadQuoted()
        {
            Pos++; // opening quote
            var sb = new global::System.Text.StringBuilder();
            while (true)
            {
                if (Pos >= Text.Length) throw Syntax("a closing quote");
                if (Text[Pos] == '\'')
                {
                    if (Pos + 1 < Text.Length && Text[Pos + 1] == '\'') { sb.Append('\''); Pos += 2; continue; }
                    Pos++;
                    return sb.ToString();
                }
                sb.Append(Text[Pos++]);
            }
        }

        private Exception Syntax(string expected) =>
            new DataServiceException(400, "Syntax error at position " + Pos + " in '" + Text + "': expected " + expected + ".");
    }
}
