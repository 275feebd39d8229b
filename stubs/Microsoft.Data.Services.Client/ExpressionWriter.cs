// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// writes LINQ lambdas as OData V3 $filter/$orderby expressions and values as OData V3 URI literals.
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Text;
using System.Xml;

namespace System.Data.Services.Client
{
    internal sealed class ExpressionWriter
    {
        private readonly StringBuilder _sb = new StringBuilder();
        private readonly Dictionary<ParameterExpression, string> _parameters = new Dictionary<ParameterExpression, string>();

        /// <summary>Writes the body of a lambda over an entity, whose members become property paths.</summary>
        internal static string Write(LambdaExpression lambda)
        {
            var writer = new ExpressionWriter();
            writer._parameters[lambda.Parameters[0]] = null;
            writer.Visit(lambda.Body);
            return writer._sb.ToString();
        }

        private void Visit(Expression e)
        {
            if (!(e is ConstantExpression) && !(e is LambdaExpression) && IsLocal(e))
            {
                _sb.Append(Literal(Evaluate(e)));
                return;
            }
            switch (e)
            {
                case ConstantExpression c:
                    _sb.Append(Literal(c.Value));
                    return;
                case UnaryExpression u when u.NodeType == ExpressionType.Convert || u.NodeType == ExpressionType.ConvertChecked || u.NodeType == ExpressionType.Quote:
                    Visit(u.Operand);
                    return;
                case UnaryExpression u when u.NodeType == ExpressionType.Not:
                    _sb.Append("not ");
                    VisitOperand(u.Operand);
                    return;
                case UnaryExpression u when u.NodeType == ExpressionType.Negate:
                    _sb.Append("-");
                    VisitOperand(u.Operand);
                    return;
                case BinaryExpression b:
                    VisitBinary(b);
                    return;
                case MemberExpression m:
                    VisitMember(m);
                    return;
                case MethodCallExpression mc:
                    VisitCall(mc);
                    return;
                case ParameterExpression p when _parameters.TryGetValue(p, out var name) && name != null:
                    _sb.Append(name);
                    return;
            }
            // Type tests such as "x is T" reach this throw in this stub, unlike the WCF Data
            // Services client, which writes them as the OData isof function.
            throw new NotSupportedException("The expression '" + e + "' is not supported in an OData query.");
        }

        private void VisitOperand(Expression e)
        {
            var parens = e is BinaryExpression && !IsLocal(e);
            if (parens) _sb.Append('(');
            Visit(e);
            if (parens) _sb.Append(')');
        }

        private void VisitBinary(BinaryExpression b)
        {
            if (b.NodeType == ExpressionType.Add && (b.Left.Type == typeof(string) || b.Right.Type == typeof(string)))
            {
                WriteFunction("concat", b.Left, b.Right);
                return;
            }
            string op;
            switch (b.NodeType)
            {
                case ExpressionType.Equal: op = "eq"; break;
                case ExpressionType.NotEqual: op = "ne"; break;
                case ExpressionType.GreaterThan: op = "gt"; break;
                case ExpressionType.GreaterThanOrEqual: op = "ge"; break;
                case ExpressionType.LessThan: op = "lt"; break;
                case ExpressionType.LessThanOrEqual: op = "le"; break;
                case ExpressionType.AndAlso: case ExpressionType.And: op = "and"; break;
                case ExpressionType.OrElse: case ExpressionType.Or: op = "or"; break;
                case ExpressionType.Add: case ExpressionType.AddChecked: op = "add"; break;
                case ExpressionType.Subtract: case ExpressionType.SubtractChecked: op = "sub"; break;
                case ExpressionType.Multiply: case ExpressionType.MultiplyChecked: op = "mul"; break;
                case ExpressionType.Divide: op = "div"; break;
                case ExpressionType.Modulo: op = "mod"; break;
                default: throw new NotSupportedException("The operator '" + b.NodeType + "' is not supported in an OData query.");
            }
            VisitOperand(b.Left);
            _sb.Append(' ').Append(op).Append(' ');
            VisitOperand(b.Right);
        }

        private void VisitMember(MemberExpression m)
        {
            var declaring = m.Member.DeclaringType;
            if (declaring != null && declaring.IsGenericType && declaring.GetGenericTypeDefinition() == typeof(Nullable<>))
            {
                if (m.Member.Name == "Value") { Visit(m.Expression); return; }
                if (m.Member.Name == "HasValue") { VisitOperand(m.Expression); _sb.Append(" ne null"); return; }
            }
            if (m.Expression != null && m.Expression.Type == typeof(string) && m.Member.Name == "Length")
            {
                WriteFunction("length", m.Expression);
                return;
            }
            if (m.Expression != null && m.Expression.Type == typeof(DateTime) && DateParts.Contains(m.Member.Name))
            {
                WriteFunction(m.Member.Name.ToLowerInvariant(), m.Expression);
                return;
            }
            var path = PathOf(m);
            if (path == null) throw new NotSupportedException("The member '" + m + "' is not supported in an OData query.");
            _sb.Append(path);
        }

        private static readonly string[] DateParts = { "Year", "Month", "Day", "Hour", "Minute", "Second" };

        /// <summary>The property path "A/B/C" of a member chain over a lambda parameter, or null.</summary>
        private string PathOf(Expression e)
        {
            var names = new List<string>();
            while (e is MemberExpression m && m.Member is PropertyInfo)
            {
                names.Insert(0, m.Member.Name);
                e = m.Expression;
            }
            if (!(e is ParameterExpression p) || !_parameters.TryGetValue(p, out var prefix)) return null;
            if (prefix != null) names.Insert(0, prefix);
            return string.Join("/", names);
        }

        private void VisitCall(MethodCallExpression mc)
        {
            var method = mc.Method;
            if (method.DeclaringType == typeof(string))
            {
                switch (method.Name)
                {
                    case "Contains": WriteFunction("substringof", mc.Arguments[0], mc.Object); return;
                    case "StartsWith": WriteFunction("startswith", mc.Object, mc.Arguments[0]); return;
                    case "EndsWith": WriteFunction("endswith", mc.Object, mc.Arguments[0]); return;
                    case "ToLower": case "ToLowerInvariant": WriteFunction("tolower", mc.Object); return;
                    case "ToUpper": case "ToUpperInvariant": WriteFunction("toupper", mc.Object); return;
                    case "Trim": WriteFunction("trim", mc.Object); return;
                    case "IndexOf": WriteFunction("indexof", mc.Object, mc.Arguments[0]); return;
                    case "Substring": WriteFunction("substring", new[] { mc.Object }.Concat(mc.Arguments).ToArray()); return;
                    case "Replace": WriteFunction("replace", mc.Object, mc.Arguments[0], mc.Arguments[1]); return;
                    case "Equals" when mc.Object != null:
                        VisitOperand(mc.Object); _sb.Append(" eq "); VisitOperand(mc.Arguments[0]); return;
                    case "Equals":
                        VisitOperand(mc.Arguments[0]); _sb.Append(" eq "); VisitOperand(mc.Arguments[1]); return;
                    case "Concat":
                        var parts = mc.Arguments.Count == 1 && mc.Arguments[0] is NewArrayExpression arr ? arr.Expressions : mc.Arguments;
                        WriteConcat(parts, parts.Count);
                        return;
                }
            }
            if (method.DeclaringType == typeof(Enumerable) && (method.Name == "Any" || method.Name == "All"))
            {
                var source = mc.Arguments[0];
                LambdaExpression predicate = mc.Arguments.Count > 1 ? StripQuote(mc.Arguments[1]) : null;
                if (source is MethodCallExpression inner && inner.Method.DeclaringType == typeof(Enumerable) && inner.Method.Name == "Where" && method.Name == "Any" && predicate == null)
                {
                    source = inner.Arguments[0];
                    predicate = StripQuote(inner.Arguments[1]);
                }
                var path = PathOf(source);
                if (path == null) throw new NotSupportedException("'" + mc + "' is not supported in an OData query: Any/All applies to a navigation collection.");
                _sb.Append(path).Append('/').Append(method.Name.ToLowerInvariant()).Append('(');
                if (predicate != null)
                {
                    var name = predicate.Parameters[0].Name;
                    _parameters[predicate.Parameters[0]] = name;
                    _sb.Append(name).Append(": ");
                    Visit(predicate.Body);
                    _parameters.Remove(predicate.Parameters[0]);
                }
                _sb.Append(')');
                return;
            }
            // Any call other than the string and Enumerable methods above throws here. So
            // Math.Round, Math.Floor and Math.Ceiling fail in this stub, unlike the WCF Data
            // Services client, which writes them as the OData round, floor and ceiling functions.
            throw new NotSupportedException("The method '" + method.DeclaringType?.Name + "." + method.Name + "' is not supported in an OData query.");
        }

        private void WriteConcat(IList<Expression> parts, int count)
        {
            if (count == 1) { Visit(parts[0]); return; }
            _sb.Append("concat(");
            WriteConcat(parts, count - 1);
            _sb.Append(',');
            Visit(parts[count - 1]);
            _sb.Append(')');
        }

        private void WriteFunction(string name, params Expression[] args)
        {
            _sb.Append(name).Append('(');
            for (var i = 0; i < args.Length; i++)
            {
                if (i > 0) _sb.Append(',');
                Visit(args[i]);
            }
            _sb.Append(')');
        }

        internal static LambdaExpression StripQuote(Expression e)
        {
            while (e is UnaryExpression u && u.NodeType == ExpressionType.Quote) e = u.Operand;
            return e as LambdaExpression;
        }

        /// <summary>True when the expression uses no lambda parameter, so it is worked out here and sent as a value.</summary>
        internal static bool IsLocal(Expression e) => !new ParameterFinder().Finds(e);

        internal static object Evaluate(Expression e)
        {
            if (e is ConstantExpression c) return c.Value;
            return Expression.Lambda(e).Compile().DynamicInvoke();
        }

        private sealed class ParameterFinder : System.Linq.Expressions.ExpressionVisitor
        {
            private bool _found;
            private readonly HashSet<ParameterExpression> _own = new HashSet<ParameterExpression>();

            internal bool Finds(Expression e)
            {
                Visit(e);
                return _found;
            }

            protected override Expression VisitLambda<T>(Expression<T> node)
            {
                foreach (var p in node.Parameters) _own.Add(p);
                return base.VisitLambda(node);
            }

            protected override Expression VisitParameter(ParameterExpression node)
            {
                if (!_own.Contains(node)) _found = true;
                return node;
            }
        }

        /// <summary>A value as an OData V3 URI literal.</summary>
        internal static string Literal(object value)
        {
            switch (value)
            {
                case null: return "null";
                case string s: return "'" + s.Replace("'", "''") + "'";
                case bool b: return b ? "true" : "false";
                case DateTime d: return "datetime'" + d.ToString("yyyy-MM-dd'T'HH:mm:ss.fffffff", CultureInfo.InvariantCulture) + "'";
                case DateTimeOffset o: return "datetimeoffset'" + XmlConvert.ToString(o) + "'";
                case TimeSpan t: return "time'" + XmlConvert.ToString(t) + "'";
                case Guid g: return "guid'" + g.ToString("D") + "'";
                case decimal m: return m.ToString(CultureInfo.InvariantCulture) + "M";
                case double d: return d.ToString("R", CultureInfo.InvariantCulture) + "D";
                case float f: return f.ToString("R", CultureInfo.InvariantCulture) + "f";
                case long l: return l.ToString(CultureInfo.InvariantCulture) + "L";
                case byte[] bytes: return "X'" + string.Concat(bytes.Select(x => x.ToString("X2"))) + "'";
                case Enum en: return Convert.ToInt64(en, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
                case char ch: return Literal(ch.ToString());
                case IFormattable n: return n.ToString(null, CultureInfo.InvariantCulture);
            }
            throw new NotSupportedException("A value of type '" + value.GetType() + "' can't be sent in an OData query.");
        }
    }
}
