// Stand-in for the WCF Data Services 5.x server (Microsoft.Data.Services), written from its callers:
// answers one OData V3 request over the service's Entity Framework context, in the protocol the client
// stand-in (stubs/Microsoft.Data.Services.Client) speaks: entity sets with $filter/$orderby/$top/$skip/
// $select/$expand, /$count, key lookups Set(key) and navigation Set(key)/Nav, service operations as GET (or the
// method their WebInvoke names) with query parameters, POST/MERGE/PUT/DELETE of entities and $links, all in
// V3 light JSON ("odata.metadata", "value").
using System.Collections;
using System.Collections.Generic;
using System.Data.Entity.Core.Metadata.Edm;
using System.Data.Entity.Infrastructure;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Net;
using System.Reflection;
using System.ServiceModel.Web;
using System.Text;
using System.Xml;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace System.Data.Services
{
    internal class RequestProcessor
    {
        private readonly object Service;
        private readonly object DataSource;
        private readonly DataServiceConfiguration Configuration;
        private readonly HttpListenerContext Context;
        private readonly string BasePath;
        private readonly string ServiceRoot;

        internal RequestProcessor(object service, object dataSource, DataServiceConfiguration configuration, HttpListenerContext context, string basePath)
        {
            Service = service;
            DataSource = dataSource;
            Configuration = configuration;
            Context = context;
            BasePath = basePath;
            ServiceRoot = context.Request.Url.GetLeftPart(UriPartial.Authority) + basePath;
        }

        internal void Process(Action start)
        {
            try
            {
                start();
                var request = Context.Request;
                string path = request.Url.AbsolutePath;
                path = Uri.UnescapeDataString(path.Length >= BasePath.Length ? path.Substring(BasePath.Length) : "").Trim('/');
                string method = (request.HttpMethod == "POST" && request.Headers["X-HTTP-Method"] != null) ? request.Headers["X-HTTP-Method"] : request.HttpMethod;
                var segments = path.Length == 0 ? new string[0] : path.Split('/');

                if (segments.Length == 0)
                {
                    WriteJson(200, new JObject { ["odata.metadata"] = ServiceRoot + "$metadata", ["value"] = new JArray(EntitySets().Select(s => new JObject { ["name"] = s.Name, ["url"] = s.Name })) });
                    return;
                }

                SplitKey(segments[0], out string name, out string key);
                var set = EntitySets().FirstOrDefault(s => s.Name == name);
                // No branch handles $metadata or $batch, so in this stub they fall through to the
                // operation lookup and get a 404, whereas the real server returns the model
                // document for $metadata and processes $batch requests.
                if (set == null)
                {
                    var operation = Service.GetType().GetMethod(name, BindingFlags.Public | BindingFlags.Instance);
                    if (operation == null || Configuration.RightsOfOperation(name) == ServiceOperationRights.None || !AllowsMethod(operation, method))
                        throw new DataServiceException(404, "Resource not found for the segment '" + segments[0] + "'.");
                    InvokeOperation(operation);
                    return;
                }
                ProcessEntitySet(set, key, segments.Skip(1).ToArray(), method);
            }
            catch (Exception ex)
            {
                var thrown = ex is TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex;
                var inner = thrown;
                while (!(inner is DataServiceException) && inner.InnerException != null && !(inner is HttpListenerException))
                    inner = inner.InnerException;
                WriteError(Context.Response, inner is DataServiceException d ? d.StatusCode : 500, inner.Message, Configuration.UseVerboseErrors ? thrown : null);
            }
        }

        // ---- entity sets ----

        private void ProcessEntitySet(PropertyInfo set, string key, string[] rest, string method)
        {
            var rights = Configuration.RightsOf(set.Name);
            var query = (IQueryable)set.GetValue(DataSource, null);
            var elementType = query.ElementType;
            var options = Context.Request.QueryString;

            if (key == null)
            {
                if (method == "POST" && rest.Length == 0)
                {
                    Require(rights, EntitySetRights.WriteAppend);
                    var entity = Activator.CreateInstance(elementType);
                    Apply(entity, ReadBody());
                    set.PropertyType.GetMethod("Add").Invoke(set.GetValue(DataSource, null), new[] { entity });
                    SaveChanges();
                    Context.Response.AddHeader("Location", ServiceRoot + set.Name + KeySegment(entity));
                    WriteJson(201, Entry(entity, set.Name, null, null));
                    return;
                }
                if (method != "GET") throw new DataServiceException(405, "Method " + method + " is not allowed on an entity set.");
                Require(rights, EntitySetRights.ReadMultiple);
                query = ApplyOptions(query, options, rest.Length == 1 && rest[0] == "$count");
                if (rest.Length == 1 && rest[0] == "$count")
                {
                    WriteText(200, Count(query).ToString(CultureInfo.InvariantCulture));
                    return;
                }
                WriteFeed(query, set.Name, options);
                return;
            }

            var single = Where(query, KeyPredicate(elementType, key));
            if (rest.Length == 0)
            {
                switch (method)
                {
                    case "GET":
                        Require(rights, EntitySetRights.ReadSingle);
                        var found = FirstOrNotFound(ApplyExpand(single, options["$expand"]));
                        WriteJson(200, Entry(found, set.Name, Paths(options["$expand"]), Names(options["$select"])));
                        return;
                    case "MERGE":
                    case "PATCH":
                    case "PUT":
                        Require(rights, method == "PUT" ? EntitySetRights.WriteReplace : EntitySetRights.WriteMerge);
                        // In this stub, PUT does the same partial copy as MERGE: only the
                        // properties in the body change. The real server, on PUT, also resets the
                        // properties the body leaves out to their default values.
                        Apply(FirstOrNotFound(single), ReadBody());
                        SaveChanges();
                        WriteText(204, null);
                        return;
                    case "DELETE":
                        Require(rights, EntitySetRights.WriteDelete);
                        set.PropertyType.GetMethod("Remove").Invoke(set.GetValue(DataSource, null), new[] { FirstOrNotFound(single) });
                        SaveChanges();
                        WriteText(204, null);
                        return;
                }
                throw new DataServiceException(405, "Method " + method + " is not allowed on an entity.");
            }

            if (rest[0] == "$links" && rest.Length == 2)
            {
                Require(rights, EntitySetRights.WriteMerge);
                SplitKey(rest[1], out string navigation, out string targetKey);
                var source = FirstOrNotFound(ApplyExpand(single, navigation));
                var property = source.GetType().GetProperty(navigation) ?? throw new DataServiceException(404, "No navigation property '" + navigation + "'.");
                var value = property.GetValue(source, null);
                if (method == "POST" || method == "PUT")
                {
                    var target = ResolveUrl((string)ReadBody()["url"]);
                    if (value is IList || ExpressionParser.ElementType(property.PropertyType) != null && !(value is string))
                        value.GetType().GetMethod("Add").Invoke(value, new[] { target });
                    else
                        property.SetValue(source, target, null);
                }
                else if (method == "DELETE")
                {
                    if (targetKey != null)
                    {
                        var isTarget = KeyPredicate(ExpressionParser.ElementType(property.PropertyType), targetKey).Compile();
                        var target = ((IEnumerable)value).Cast<object>().FirstOrDefault(o => (bool)isTarget.DynamicInvoke(o));
                        if (target != null) value.GetType().GetMethod("Remove").Invoke(value, new[] { target });
                    }
                    else
                        property.SetValue(source, null, null);
                }
                else throw new DataServiceException(405, "Method " + method + " is not allowed on links.");
                SaveChanges();
                WriteText(204, null);
                return;
            }

            if (method != "GET") throw new DataServiceException(405, "Method " + method + " is not allowed here.");
            Require(rights, EntitySetRights.ReadSingle);
            string nav = rest[0];
            var owner = FirstOrNotFound(ApplyExpand(single, nav));
            var navProperty = owner.GetType().GetProperty(nav) ?? throw new DataServiceException(404, "No navigation property '" + nav + "'.");
            var navValue = navProperty.GetValue(owner, null);
            var navElement = ExpressionParser.ElementType(navProperty.PropertyType);
            if (navElement == null)
            {
                if (navValue == null) throw new DataServiceException(404, "Resource not found for the segment '" + nav + "'.");
                WriteJson(200, Entry(navValue, EntitySetOf(navValue.GetType()), null, null));
                return;
            }
            var items = ((IEnumerable)navValue).Cast<object>().AsQueryable();
            var typed = (IQueryable)typeof(Queryable).GetMethod("Cast").MakeGenericMethod(navElement).Invoke(null, new object[] { items });
            typed = ApplyOptions(typed, options, rest.Length > 1 && rest[1] == "$count");
            if (rest.Length > 1 && rest[1] == "$count")
                WriteText(200, Count(typed).ToString(CultureInfo.InvariantCulture));
            else
                WriteFeed(typed, EntitySetOf(navElement), options);
        }

        private static void Require(EntitySetRights rights, EntitySetRights needed)
        {
            if ((rights & needed) == 0) throw new DataServiceException(403, "Forbidden.");
        }

        /// <summary>The query's first entity (Entity Framework cannot cast an entity to object inside a query, so it is cast after).</summary>
        private object FirstOrNotFound(IQueryable query) =>
            ((IEnumerable)query.Provider.CreateQuery(Expression.Call(typeof(Queryable), "Take", new[] { query.ElementType }, query.Expression, Expression.Constant(1))))
                .Cast<object>().FirstOrDefault() ?? throw new DataServiceException(404, "Resource not found.");

        private void SaveChanges() => DataSource.GetType().GetMethod("SaveChanges", Type.EmptyTypes).Invoke(DataSource, null);

        /// <summary>The target entity of a $links body: ".../Set(key)".</summary>
        private object ResolveUrl(string url)
        {
            string last = new Uri(url).AbsolutePath.TrimEnd('/');
            last = Uri.UnescapeDataString(last.Substring(last.LastIndexOf('/') + 1));
            SplitKey(last, out string setName, out string key);
            var set = EntitySets().FirstOrDefault(s => s.Name == setName) ?? throw new DataServiceException(400, "Unknown entity set in '" + url + "'.");
            var query = (IQueryable)set.GetValue(DataSource, null);
            return FirstOrNotFound(Where(query, KeyPredicate(query.ElementType, key)));
        }

        // ---- query options ----

        private IQueryable ApplyOptions(IQueryable query, Collections.Specialized.NameValueCollection options, bool count)
        {
            var type = query.ElementType;
            if (!string.IsNullOrEmpty(options["$filter"]))
                query = Where(query, ExpressionParser.Filter(type, options["$filter"]));
            if (!string.IsNullOrEmpty(options["$orderby"]))
            {
                bool first = true;
                foreach (var (keySelector, descending) in ExpressionParser.OrderBy(type, options["$orderby"]))
                {
                    string name = (first ? "OrderBy" : "ThenBy") + (descending ? "Descending" : "");
                    query = query.Provider.CreateQuery(Expression.Call(typeof(Queryable), name, new[] { type, keySelector.ReturnType }, query.Expression, Expression.Quote(keySelector)));
                    first = false;
                }
            }
            else if (!count && (!string.IsNullOrEmpty(options["$skip"]) || !string.IsNullOrEmpty(options["$top"])))
            {
                // paging needs an order: the key, as the real service orders
                var keys = KeyProperties(type);
                bool first = true;
                foreach (var key in keys)
                {
                    var it = Expression.Parameter(type, "it");
                    var selector = Expression.Lambda(Expression.Property(it, key), it);
                    query = query.Provider.CreateQuery(Expression.Call(typeof(Queryable), first ? "OrderBy" : "ThenBy", new[] { type, selector.ReturnType }, query.Expression, Expression.Quote(selector)));
                    first = false;
                }
            }
            if (int.TryParse(options["$skip"], out int skip))
                query = query.Provider.CreateQuery(Expression.Call(typeof(Queryable), "Skip", new[] { type }, query.Expression, Expression.Constant(skip)));
            if (int.TryParse(options["$top"], out int top))
                query = query.Provider.CreateQuery(Expression.Call(typeof(Queryable), "Take", new[] { type }, query.Expression, Expression.Constant(top)));
            return count ? query : ApplyExpand(query, options["$expand"]);
        }

        private static IQueryable Where(IQueryable query, LambdaExpression predicate) =>
            query.Provider.CreateQuery(Expression.Call(typeof(Queryable), "Where", new[] { query.ElementType }, query.Expression, Expression.Quote(predicate)));

        private static long Count(IQueryable query) =>
            query.Provider.Execute<int>(Expression.Call(typeof(Queryable), "Count", new[] { query.ElementType }, query.Expression));

        /// <summary>Eager loading of the $expand paths, where the query is Entity Framework's.</summary>
        private static IQueryable ApplyExpand(IQueryable query, string expand)
        {
            foreach (var path in Paths(expand))
                if (query.Provider is IDbAsyncQueryProvider)
                    query = System.Data.Entity.QueryableExtensions.Include(query, string.Join(".", path));
            return query;
        }

        private static List<string[]> Paths(string expand) =>
            string.IsNullOrWhiteSpace(expand) ? new List<string[]>() : expand.Split(',').Select(p => p.Trim().Split('/')).ToList();

        private static HashSet<string> Names(string select) =>
            string.IsNullOrWhiteSpace(select) || select.Trim() == "*" ? null : new HashSet<string>(select.Split(',').Select(s => s.Trim().Split('/')[0]));

        // ---- keys ----

        private static void SplitKey(string segment, out string name, out string key)
        {
            int open = segment.IndexOf('(');
            if (open > 0 && segment.EndsWith(")"))
            {
                name = segment.Substring(0, open);
                key = segment.Substring(open + 1, segment.Length - open - 2);
            }
            else
            {
                name = segment;
                key = null;
            }
        }

        /// <summary>it => it.Key == value for "(1)", or each named key for "(A=1,B='x')".</summary>
        private LambdaExpression KeyPredicate(Type type, string key)
        {
            var keys = KeyProperties(type);
            var it = Expression.Parameter(type, "it");
            var values = new Dictionary<string, object>();
            var parts = SplitTopLevel(key);
            if (parts.Count == 1 && !LooksNamed(parts[0]))
                values[keys.First()] = ExpressionParser.Literal(parts[0]);
            else
                foreach (var part in parts)
                {
                    int eq = part.IndexOf('=');
                    values[part.Substring(0, eq).Trim()] = ExpressionParser.Literal(part.Substring(eq + 1));
                }
            Expression body = null;
            foreach (var pair in values)
            {
                var property = Expression.Property(it, pair.Key);
                var constant = Expression.Constant(ConvertTo(pair.Value, property.Type), property.Type);
                var equal = Expression.Equal(property, constant);
                body = body == null ? equal : Expression.AndAlso(body, equal);
            }
            return Expression.Lambda(body, it);
        }

        private static bool LooksNamed(string part)
        {
            int eq = part.IndexOf('=');
            int quote = part.IndexOf('\'');
            return eq > 0 && (quote < 0 || eq < quote);
        }

        private static List<string> SplitTopLevel(string text)
        {
            var parts = new List<string>();
            bool quoted = false;
            int start = 0;
            for (int i = 0; i < text.Length; i++)
            {
                if (text[i] == '\'') quoted = !quoted;
                else if (text[i] == ',' && !quoted) { parts.Add(text.Substring(start, i - start)); start = i + 1; }
            }
            parts.Add(text.Substring(start));
            return parts;
        }

        /// <summary>The key property names: from the Entity Framework model, else [Key], else Id or TypeNameId.</summary>
        private List<string> KeyProperties(Type type)
        {
            type = ClrType(type);
            if (DataSource is IObjectContextAdapter adapter)
            {
                try
                {
                    var entityType = adapter.ObjectContext.MetadataWorkspace.GetItems<EntityType>(DataSpace.CSpace).FirstOrDefault(e => e.Name == type.Name);
                    if (entityType != null) return entityType.KeyMembers.Select(m => m.Name).ToList();
                }
                catch (Exception) { }
            }
            var marked = type.GetProperties().Where(p => p.GetCustomAttributes(typeof(ComponentModel.DataAnnotations.KeyAttribute), true).Any()).Select(p => p.Name).ToList();
            if (marked.Count > 0) return marked;
            var byName = type.GetProperty("Id") ?? type.GetProperty(type.Name + "Id");
            if (byName != null) return new List<string> { byName.Name };
            throw new DataServiceException(500, "No key known for type '" + type.Name + "'.");
        }

        private string KeySegment(object entity)
        {
            var type = ClrType(entity.GetType());
            var keys = KeyProperties(type);
            string Literal(string k) => UriLiteral(type.GetProperty(k).GetValue(entity, null));
            return keys.Count == 1 ? "(" + Literal(keys[0]) + ")" : "(" + string.Join(",", keys.Select(k => k + "=" + Literal(k))) + ")";
        }

        private static string UriLiteral(object value)
        {
            switch (value)
            {
                case null: return "null";
                case string s: return "'" + Uri.EscapeDataString(s.Replace("'", "''")) + "'";
                case long l: return l.ToString(CultureInfo.InvariantCulture) + "L";
                case decimal m: return m.ToString(CultureInfo.InvariantCulture) + "M";
                case Guid g: return "guid'" + g.ToString("D") + "'";
                case DateTime d: return "datetime'" + d.ToString("yyyy-MM-dd'T'HH:mm:ss.fffffff", CultureInfo.InvariantCulture) + "'";
                case IFormattable f: return f.ToString(null, CultureInfo.InvariantCulture);
            }
            return value.ToString();
        }

        // ---- model ----

        private List<PropertyInfo> EntitySets() =>
            DataSource.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.GetIndexParameters().Length == 0 && typeof(IQueryable).IsAssignableFrom(p.PropertyType))
                .ToList();

        private string EntitySetOf(Type type)
        {
            type = ClrType(type);
            return EntitySets().FirstOrDefault(s => ExpressionParser.ElementType(s.PropertyType) == type)?.Name ?? type.Name;
        }

        /// <summary>The entity class behind an Entity Framework proxy.</summary>
        private static Type ClrType(Type type) =>
            type.Namespace == "System.Data.Entity.DynamicProxies" && type.BaseType != null ? type.BaseType : type;

        private static bool IsPrimitive(Type type)
        {
            var t = Nullable.GetUnderlyingType(type) ?? type;
            return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(decimal) || t == typeof(DateTime) ||
                   t == typeof(DateTimeOffset) || t == typeof(TimeSpan) || t == typeof(Guid) || t == typeof(byte[]);
        }

        // ---- JSON ----

        private JObject Entry(object entity, string setName, List<string[]> expand, HashSet<string> select)
        {
            var json = new JObject { ["odata.metadata"] = ServiceRoot + "$metadata#" + setName + "/@Element" };
            foreach (var p in EntityProperties(entity, expand ?? new List<string[]>(), select))
                json.Add(p);
            return json;
        }

        private void WriteFeed(IQueryable query, string setName, Collections.Specialized.NameValueCollection options)
        {
            var expand = Paths(options["$expand"]);
            var select = Names(options["$select"]);
            var array = new JArray();
            foreach (var entity in query)
                array.Add(new JObject(EntityProperties(entity, expand, select)));
            // The feed holds only odata.metadata and value. This stub ignores
            // $inlinecount=allpages, which the real server answers with an odata.count in the
            // feed.
            WriteJson(200, new JObject { ["odata.metadata"] = ServiceRoot + "$metadata#" + setName, ["value"] = array });
        }

        /// <summary>The plain properties, and the navigation properties the $expand paths reach (as nested entries).</summary>
        private IEnumerable<JProperty> EntityProperties(object entity, List<string[]> expand, HashSet<string> select)
        {
            var type = ClrType(entity.GetType());
            var result = new List<JProperty>();
            foreach (var property in type.GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (property.GetIndexParameters().Length > 0) continue;
                if (IsPrimitive(property.PropertyType))
                {
                    if (select == null || select.Contains(property.Name))
                        result.Add(new JProperty(property.Name, ToJson(property.GetValue(entity, null))));
                    continue;
                }
                var deeper = expand.Where(p => p[0] == property.Name).Select(p => p.Skip(1).ToArray()).ToList();
                if (deeper.Count == 0) continue;
                deeper = deeper.Where(p => p.Length > 0).ToList();
                var value = property.GetValue(entity, null);
                if (value == null)
                    result.Add(new JProperty(property.Name, JValue.CreateNull()));
                else if (value is IEnumerable items && !(value is string))
                    result.Add(new JProperty(property.Name, new JArray(items.Cast<object>().Select(i => new JObject(EntityProperties(i, deeper, null))))));
                else
                    result.Add(new JProperty(property.Name, new JObject(EntityProperties(value, deeper, null))));
            }
            return result;
        }

        /// <summary>A CLR value as V3 light JSON carries it (Edm.Decimal and Edm.Int64 as strings).</summary>
        internal static JToken ToJson(object value)
        {
            switch (value)
            {
                case null: return JValue.CreateNull();
                case DateTime d: return new JValue(XmlConvert.ToString(d, XmlDateTimeSerializationMode.RoundtripKind));
                case DateTimeOffset o: return new JValue(XmlConvert.ToString(o));
                case TimeSpan t: return new JValue(XmlConvert.ToString(t));
                case decimal m: return new JValue(m.ToString(CultureInfo.InvariantCulture));
                case long l: return new JValue(l.ToString(CultureInfo.InvariantCulture));
                case Guid g: return new JValue(g.ToString("D"));
                case byte[] b: return new JValue(Convert.ToBase64String(b));
                case Enum e: return new JValue(Convert.ToInt64(e, CultureInfo.InvariantCulture));
                case double d when double.IsNaN(d) || double.IsInfinity(d): return new JValue(double.IsNaN(d) ? "NaN" : d > 0 ? "INF" : "-INF");
                default: return new JValue(value);
            }
        }

        private static object ConvertTo(object value, Type type)
        {
            if (value == null) return null;
            var t = Nullable.GetUnderlyingType(type) ?? type;
            if (t.IsInstanceOfType(value)) return value;
            if (t.IsEnum) return Enum.ToObject(t, Convert.ToInt64(value, CultureInfo.InvariantCulture));
            return Convert.ChangeType(value, t, CultureInfo.InvariantCulture);
        }

        private JObject ReadBody()
        {
            using (var reader = new StreamReader(Context.Request.InputStream, Context.Request.ContentEncoding ?? Encoding.UTF8))
            using (var json = new JsonTextReader(reader) { DateParseHandling = DateParseHandling.None, FloatParseHandling = FloatParseHandling.Decimal })
            {
                return JToken.ReadFrom(json) as JObject ?? throw new DataServiceException(400, "The request body is not a JSON object.");
            }
        }

        /// <summary>Copies the body's plain properties onto the entity (annotations and navigation properties are left).</summary>
        private static void Apply(object entity, JObject body)
        {
            var type = entity.GetType();
            foreach (var property in body.Properties())
            {
                // Names containing '@', such as a navigation property's odata.bind annotation, are
                // skipped. So in this stub, links sent inside an entity body are dropped, whereas
                // the real V3 server binds them.
                if (property.Name.Contains(".") || property.Name.Contains("@") || property.Name.StartsWith("__")) continue;
                var pi = type.GetProperty(property.Name, BindingFlags.Public | BindingFlags.Instance);
                if (pi == null || !pi.CanWrite || !IsPrimitive(pi.PropertyType)) continue;
                pi.SetValue(entity, FromJson(property.Value, pi.PropertyType), null);
            }
        }

        private static object FromJson(JToken token, Type type)
        {
            if (token == null || token.Type == JTokenType.Null)
                return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            var t = Nullable.GetUnderlyingType(type) ?? type;
            if (t == typeof(DateTime)) return DateTime.Parse((string)token, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
            if (t == typeof(DateTimeOffset)) return XmlConvert.ToDateTimeOffset((string)token);
            if (t == typeof(TimeSpan)) return XmlConvert.ToTimeSpan((string)token);
            if (t == typeof(Guid)) return Guid.Parse((string)token);
            if (t == typeof(byte[])) return Convert.FromBase64String((string)token);
            if (t == typeof(string)) return (string)token;
            if (t.IsEnum) return Enum.ToObject(t, Convert.ToInt64(((JValue)token).Value, CultureInfo.InvariantCulture));
            return Convert.ChangeType(((JValue)token).Value, t, CultureInfo.InvariantCulture);
        }

        // ---- service operations ----

        private static bool AllowsMethod(MethodInfo operation, string method)
        {
            if (operation.GetCustomAttributes(typeof(WebGetAttribute), true).Any()) return method == "GET";
            var invoke = (WebInvokeAttribute)operation.GetCustomAttributes(typeof(WebInvokeAttribute), true).FirstOrDefault();
            return invoke != null && string.Equals(invoke.Method ?? "POST", method, StringComparison.OrdinalIgnoreCase);
        }

        private void InvokeOperation(MethodInfo operation)
        {
            var query = Context.Request.QueryString;
            var args = operation.GetParameters().Select(p =>
            {
                string text = query[p.Name];
                if (string.IsNullOrEmpty(text))
                    return p.ParameterType.IsValueType && Nullable.GetUnderlyingType(p.ParameterType) == null ? Activator.CreateInstance(p.ParameterType) : null;
                return ConvertTo(ExpressionParser.Literal(text), p.ParameterType);
            }).ToArray();
            var result = operation.Invoke(Service, args);
            var returnType = operation.ReturnType;
            if (returnType == typeof(void))
            {
                WriteText(204, null);
                return;
            }
            if (result == null)
            {
                WriteJson(200, new JObject { ["odata.metadata"] = ServiceRoot + "$metadata#Edm.Null", ["value"] = JValue.CreateNull() });
                return;
            }
            var element = IsPrimitive(returnType) ? null : ExpressionParser.ElementType(returnType);
            if (element != null && !IsPrimitive(element) && element != typeof(object))
            {
                var items = result as IQueryable ?? ((IEnumerable)result).Cast<object>().AsQueryable();
                if (result is IQueryable queryable) items = ApplyOptions(queryable, query, false);
                WriteFeed(items, EntitySetOf(element), query);
                return;
            }
            if (element != null)
            {
                WriteJson(200, new JObject { ["odata.metadata"] = ServiceRoot + "$metadata#Collection(Edm." + (Nullable.GetUnderlyingType(element) ?? element).Name + ")", ["value"] = new JArray(((IEnumerable)result).Cast<object>().Select(ToJson)) });
                return;
            }
            if (IsPrimitive(returnType))
            {
                WriteJson(200, new JObject { ["odata.metadata"] = ServiceRoot + "$metadata#Edm." + (Nullable.GetUnderlyingType(returnType) ?? returnType).Name, ["value"] = ToJson(result) });
                return;
            }
            WriteJson(200, Entry(result, EntitySetOf(result.GetType()), null, null));
        }

        // ---- writing ----

        private void WriteJson(int status, JObject body)
        {
            Write(status, "application/json;odata=minimalmetadata;streaming=true;charset=utf-8", body.ToString(Newtonsoft.Json.Formatting.None));
        }

        private void WriteText(int status, string text)
        {
            Write(status, "text/plain;charset=utf-8", text);
        }

        private void Write(int status, string contentType, string text)
        {
            var response = Context.Response;
            response.StatusCode = status;
            response.AddHeader("DataServiceVersion", "3.0;");
            if (text != null)
            {
                var bytes = Encoding.UTF8.GetBytes(text);
                response.ContentType = contentType;
                response.ContentLength64 = bytes.Length;
                response.OutputStream.Write(bytes, 0, bytes.Length);
            }
            response.Close();
        }

        /// <summary>Writes the error reply; with verbose errors (the exception given) its "innererror" names the exception and its inner ones.</summary>
        internal static void WriteError(HttpListenerResponse response, int status, string message, Exception verbose = null)
        {
            var error = new JObject { ["code"] = "", ["message"] = new JObject { ["lang"] = "en-US", ["value"] = message } };
            if (verbose != null) error["innererror"] = InnerError(verbose);
            var body = Encoding.UTF8.GetBytes(new JObject { ["odata.error"] = error }.ToString(Newtonsoft.Json.Formatting.None));
            response.StatusCode = status;
            response.ContentType = "application/json;odata=minimalmetadata;charset=utf-8";
            response.OutputStream.Write(body, 0, body.Length);
            response.Close();
        }

        private static JObject InnerError(Exception ex)
        {
            // In this stub, the inner error holds only message, type and internalexception. The
            // real server's verbose inner error also carries a stacktrace.
            var error = new JObject { ["message"] = ex.Message, ["type"] = ex.GetType().FullName };
            if (ex.InnerException != null) error["internalexception"] = InnerError(ex.InnerException);
            return error;
        }
    }
}
