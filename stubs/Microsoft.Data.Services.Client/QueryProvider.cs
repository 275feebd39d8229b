// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// the LINQ provider that turns a query over an entity set into an OData V3 request and reads its answer.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace System.Data.Services.Client
{
    /// <summary>
    /// Turns a LINQ query over an entity set into a TranslatedQuery and runs it through the
    /// DataServiceContext. Translate walks the chain of Queryable calls back to the root
    /// DataServiceQuery, which must name an entity set. Along the way it gathers filters, ordering,
    /// $top/$skip, one Select and a closing First, Single, Count, LongCount or Any. A single Where
    /// that pins every key property becomes a key segment. Otherwise First, FirstOrDefault and Any
    /// ask for at most one row, and Single or SingleOrDefault for at most two. Execute sends Count
    /// and LongCount to ExecuteCount; any other query is read with ExecuteQuery, cast to the
    /// projection's or entity's type, and given to the matching Enumerable method when a closing
    /// call was used.
    /// </summary>
    internal sealed class QueryProvider : IQueryProvider
    {
        internal readonly DataServiceContext Context;

        internal QueryProvider(DataServiceContext context)
        {
            Context = context;
        }

        public IQueryable<T> CreateQuery<T>(Expression expression) => new DataServiceQuery<T>(expression, this);

        public IQueryable CreateQuery(Expression expression)
        {
            var elementType = TypeSystem.ElementType(expression.Type);
            return (IQueryable)Activator.CreateInstance(typeof(DataServiceQuery<>).MakeGenericType(elementType),
                BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { expression, this }, null);
        }

        public T Execute<T>(Expression expression) => (T)Execute(expression);

        public object Execute(Expression expression)
        {
            var query = Translate(expression);
            switch (query.Terminal)
            {
                case "Count": return (int)Context.ExecuteCount(query.RequestUri);
                case "LongCount": return Context.ExecuteCount(query.RequestUri);
            }
            var items = Context.ExecuteQuery(query);
            var element = query.Projection?.ReturnType ?? query.EntityType;
            var typed = typeof(Enumerable).GetMethod("Cast").MakeGenericMethod(element).Invoke(null, new object[] { items });
            if (query.Terminal == null) return typed;
            var terminal = typeof(Enumerable).GetMethods().First(m => m.Name == query.Terminal && m.GetParameters().Length == 1);
            return terminal.MakeGenericMethod(element).Invoke(null, new[] { typed });
        }

        /// <summary>Reads the chain of Queryable calls over an entity set into the parts of an OData URI.</summary>
        internal TranslatedQuery Translate(Expression expression)
        {
            var calls = new List<MethodCallExpression>();
            var e = expression;
            while (e is MethodCallExpression mc && mc.Method.DeclaringType == typeof(Queryable))
            {
                calls.Insert(0, mc);
                e = mc.Arguments[0];
            }
            if (!(e is ConstantExpression root) || !(root.Value is DataServiceQuery set) || set.EntitySetName == null)
                throw new NotSupportedException("The query '" + expression + "' does not start from an entity set.");

            var query = new TranslatedQuery { EntitySet = set.EntitySetName, EntityType = set.ElementType };
            var filters = new List<LambdaExpression>();
            for (var i = 0; i < calls.Count; i++)
            {
                var call = calls[i];
                var name = call.Method.Name;
                var lambda = call.Arguments.Count > 1 ? ExpressionWriter.StripQuote(call.Arguments[1]) : null;
                var last = i == calls.Count - 1;
                if (query.Projection != null && name != "Take" && name != "Skip" && !(last && IsTerminal(name) && lambda == null))
                    throw new NotSupportedException("'" + name + "' can't follow a Select in an OData query.");
                switch (name)
                {
                    case "Where":
                        filters.Add(lambda);
                        break;
                    case "OrderBy":
                    case "OrderByDescending":
                        query.OrderBy.Insert(0, ExpressionWriter.Write(lambda) + (name == "OrderBy" ? "" : " desc"));
                        break;
                    case "ThenBy":
                    case "ThenByDescending":
                        query.OrderBy.Add(ExpressionWriter.Write(lambda) + (name == "ThenBy" ? "" : " desc"));
                        break;
                    case "Select":
                        query.Projection = lambda;
                        break;
                    case "Take":
                        var take = (int)ExpressionWriter.Evaluate(call.Arguments[1]);
                        query.Top = query.Top.HasValue ? Math.Min(query.Top.Value, take) : take;
                        break;
                    case "Skip":
                        var skip = (int)ExpressionWriter.Evaluate(call.Arguments[1]);
                        query.Skip = (query.Skip ?? 0) + skip;
                        if (query.Top.HasValue) query.Top = Math.Max(0, query.Top.Value - skip);
                        break;
                    default:
                        if (!last || !IsTerminal(name))
                            throw new NotSupportedException("The method '" + name + "' is not supported in an OData query.");
                        if (lambda != null) filters.Add(lambda);
                        query.Terminal = name;
                        break;
                }
            }

            // A lookup by the whole key is asked as Set(key); the service answers 404 when there is no such entity.
            var counting = query.Terminal == "Count" || query.Terminal == "LongCount" || query.Terminal == "Any";
            if (filters.Count == 1 && !counting && query.OrderBy.Count == 0 && query.Top == null && query.Skip == null)
                query.KeySegment = KeyPredicate(filters[0]);
            if (query.KeySegment == null)
                query.Filters.AddRange(filters.Select(ExpressionWriter.Write));

            if (query.KeySegment == null)
            {
                if (query.Terminal == "First" || query.Terminal == "FirstOrDefault" || query.Terminal == "Any")
                    query.Top = Math.Min(query.Top ?? 1, 1);
                else if (query.Terminal == "Single" || query.Terminal == "SingleOrDefault")
                    query.Top = Math.Min(query.Top ?? 2, 2);
            }
            if (query.Projection != null) Shape(query);
            query.RequestUri = Context.BuildUri(query);
            return query;
        }

        private static bool IsTerminal(string name) =>
            name == "First" || name == "FirstOrDefault" || name == "Single" || name == "SingleOrDefault" ||
            name == "Count" || name == "LongCount" || name == "Any";

        /// <summary>"(5)" or "(A=1,B='x')" when the predicate is exactly the entity's key compared with values.</summary>
        private string KeyPredicate(LambdaExpression predicate)
        {
            var type = predicate.Parameters[0].Type;
            var keys = Metadata.KeyProperties(type);
            if (keys.Length == 0) return null;
            var found = new Dictionary<string, object>();
            var parts = new Stack<Expression>();
            parts.Push(predicate.Body);
            while (parts.Count > 0)
            {
                var part = parts.Pop();
                if (part.NodeType == ExpressionType.AndAlso)
                {
                    parts.Push(((BinaryExpression)part).Left);
                    parts.Push(((BinaryExpression)part).Right);
                    continue;
                }
                if (part.NodeType != ExpressionType.Equal) return null;
                var b = (BinaryExpression)part;
                var member = Unconvert(b.Left) as MemberExpression;
                var value = b.Right;
                if (member == null || member.Expression != predicate.Parameters[0])
                {
                    member = Unconvert(b.Right) as MemberExpression;
                    value = b.Left;
                }
                if (member == null || member.Expression != predicate.Parameters[0] || !ExpressionWriter.IsLocal(value)) return null;
                var key = keys.FirstOrDefault(k => k.Name == member.Member.Name);
                var v = ExpressionWriter.Evaluate(value);
                if (key == null || v == null || found.ContainsKey(key.Name)) return null;
                found[key.Name] = v;
            }
            if (found.Count != keys.Length) return null;
            return Metadata.KeySegment(keys.Select(k => k.Name).ToArray(), keys.Select(k => found[k.Name]).ToArray());
        }

        private static Expression Unconvert(Expression e)
        {
            while (e.NodeType == ExpressionType.Convert || e.NodeType == ExpressionType.ConvertChecked) e = ((UnaryExpression)e).Operand;
            return e;
        }

        /// <summary>
        /// A projection is run here on entities read with the members it names: $select when it names plain
        /// properties only, $expand (whole entities) when it reaches through navigation properties, the whole
        /// entity when it names the entity itself.
        /// </summary>
        private static void Shape(TranslatedQuery query)
        {
            var parameter = query.Projection.Parameters[0];
            var finder = new PathFinder(parameter);
            finder.Visit(query.Projection.Body);
            var expand = new List<string>();
            var select = new List<string>();
            foreach (var path in finder.Paths)
            {
                var navigation = new List<string>();
                foreach (var member in path)
                {
                    if (!Metadata.IsNavigation(member)) break;
                    navigation.Add(member.Name);
                }
                if (navigation.Count > 0) expand.Add(string.Join("/", navigation));
                else select.Add(path[0].Name);
            }
            if (expand.Count > 0)
                query.Expand = string.Join(",", expand.Distinct());
            else if (!finder.WholeEntity)
            {
                query.Select = string.Join(",", select.Distinct());
                query.Partial = true;
            }
        }

        private sealed class PathFinder : ExpressionVisitor
        {
            private readonly ParameterExpression _parameter;
            internal readonly List<List<PropertyInfo>> Paths = new List<List<PropertyInfo>>();
            internal bool WholeEntity;

            internal PathFinder(ParameterExpression parameter)
            {
                _parameter = parameter;
            }

            protected override Expression VisitMember(MemberExpression node)
            {
                var path = new List<PropertyInfo>();
                Expression e = node;
                while (e is MemberExpression m && m.Member is PropertyInfo p)
                {
                    path.Insert(0, p);
                    e = m.Expression;
                }
                if (e == _parameter)
                {
                    Paths.Add(path);
                    return node;
                }
                return base.VisitMember(node);
            }

            protected override Expression VisitParameter(ParameterExpression node)
            {
                if (node == _parameter) WholeEntity = true;
                return node;
            }
        }
    }

    internal sealed class TranslatedQuery
    {
        internal string EntitySet;
        internal Type EntityType;
        internal string KeySegment;
        internal readonly List<string> Filters = new List<string>();
        internal readonly List<string> OrderBy = new List<string>();
        internal int? Top;
        internal int? Skip;
        internal LambdaExpression Projection;
        internal string Select;
        internal string Expand;
        internal bool Partial;
        internal string Terminal;
        internal Uri RequestUri;
    }

    internal static class TypeSystem
    {
        internal static Type ElementType(Type sequenceType)
        {
            if (sequenceType == typeof(string) || sequenceType == typeof(byte[])) return null;
            if (sequenceType.IsGenericType && sequenceType.GetGenericTypeDefinition() == typeof(IEnumerable<>))
                return sequenceType.GetGenericArguments()[0];
            var enumerable = sequenceType.GetInterfaces()
                .FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>));
            return enumerable?.GetGenericArguments()[0];
        }
    }
}
