// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// DataServiceContext, the client of an OData V3 service over HTTP(S) with JSON. It runs queries and service
// operations as GET requests and tracks entities to send their changes (POST, MERGE, DELETE, $links).
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace System.Data.Services.Client
{
    public class DataServiceContext
    {
        /// <summary>
        /// Every request in this stub asks for and sends JSON light, whatever Format holds. The
        /// library's client sends Atom unless Format.UseJson is called.
        /// </summary>
        private const string JsonType = "application/json;odata=minimalmetadata";
        private const string JsonAccept = "application/json;odata=minimalmetadata, application/json;odata=verbose;q=0.9";

        private readonly Dictionary<object, EntityEntry> _entries = new Dictionary<object, EntityEntry>(ReferenceComparer.Instance);
        private readonly Dictionary<string, EntityEntry> _identities = new Dictionary<string, EntityEntry>();
        private readonly List<LinkEntry> _links = new List<LinkEntry>();
        private readonly QueryProvider _provider;
        private int _changeOrder;

        public DataServiceContext(Uri serviceRoot) : this(serviceRoot, DataServiceProtocolVersion.V3) { }

        /// <summary>The client speaks OData V3 whichever version is named.</summary>
        public DataServiceContext(Uri serviceRoot, DataServiceProtocolVersion maxProtocolVersion)
        {
            if (serviceRoot == null) throw new ArgumentNullException(nameof(serviceRoot));
            if (!serviceRoot.IsAbsoluteUri) throw new ArgumentException("The service root must be an absolute URI.", nameof(serviceRoot));
            var root = serviceRoot.AbsoluteUri;
            BaseUri = new Uri(root.EndsWith("/") ? root : root + "/");
            Format = new DataServiceClientFormat();
            _provider = new QueryProvider(this);
        }

        public Uri BaseUri { get; }
        public DataServiceClientFormat Format { get; }
        public ICredentials Credentials { get; set; }

        /// <summary>Request timeout in seconds; 0 keeps the default.</summary>
        public int Timeout { get; set; }

        public MergeOption MergeOption { get; set; } = MergeOption.AppendOnly;

        /// <summary>When set, a 404 answer to a query gives an empty result instead of an exception.</summary>
        public bool IgnoreResourceNotFoundException { get; set; }

        /// <summary>Maps a client type to the server's type name.</summary>
        public Func<Type, string> ResolveName { get; set; }

        /// <summary>Maps a server type name to a client type.</summary>
        public Func<string, Type> ResolveType { get; set; }

        /// <summary>Swaps the server namespace for the client one and finds the type among the loaded assemblies.</summary>
        protected internal Type DefaultResolveType(string typeName, string fullNamespace, string languageNamespace)
        {
            if (typeName == null || fullNamespace == null || !typeName.StartsWith(fullNamespace + ".", StringComparison.Ordinal)) return null;
            var name = languageNamespace + typeName.Substring(fullNamespace.Length);
            return GetType().Assembly.GetType(name)
                   ?? AppDomain.CurrentDomain.GetAssemblies().Select(a => a.GetType(name)).FirstOrDefault(t => t != null);
        }

        public DataServiceQuery<T> CreateQuery<T>(string entitySetName) => new DataServiceQuery<T>(entitySetName, _provider);

        /// <summary>Runs a GET on a URI relative to BaseUri (or absolute) and reads the answer as TElement items.</summary>
        public IEnumerable<TElement> Execute<TElement>(Uri requestUri)
        {
            if (requestUri == null) throw new ArgumentNullException(nameof(requestUri));
            var uri = requestUri.IsAbsoluteUri ? requestUri : new Uri(BaseUri, requestUri.OriginalString);
            var type = typeof(TElement);
            var entities = Metadata.IsEntityType(type);
            var items = Read(uri, entities, out var set);
            if (entities)
                return items.Select(i => (TElement)Materialize((JObject)i, type, set, MergeOption != MergeOption.NoTracking)).ToList();
            if (TypeSystem.ElementType(type) != null && !(items.Count == 1 && items[0] is JArray))
                return new List<TElement> { (TElement)Json.ToClr(new JArray(items), type) };
            return items.Select(i => (TElement)Json.ToClr(i, type)).ToList();
        }

        public void AddObject(string entitySetName, object entity)
        {
            CheckNew(entitySetName, entity);
            _entries[entity] = new EntityEntry { Entity = entity, EntitySet = entitySetName, State = EntityStates.Added, Order = ++_changeOrder };
        }

        public void AttachTo(string entitySetName, object entity)
        {
            CheckNew(entitySetName, entity);
            var key = Metadata.KeySegment(entity) ?? throw new InvalidOperationException("The key of the entity to attach is not set.");
            var identity = entitySetName + key;
            if (_identities.ContainsKey(identity))
                throw new InvalidOperationException("The context is already tracking a different entity with the same resource Uri.");
            Track(new EntityEntry { Entity = entity, EntitySet = entitySetName, Identity = identity, EditLink = new Uri(BaseUri, identity) });
        }

        public void UpdateObject(object entity)
        {
            var entry = Entry(entity);
            if (entry.State == EntityStates.Unchanged)
            {
                entry.State = EntityStates.Modified;
                entry.Order = ++_changeOrder;
            }
        }

        public void DeleteObject(object entity)
        {
            var entry = Entry(entity);
            if (entry.State == EntityStates.Added)
            {
                Remove(entry);
                return;
            }
            entry.State = EntityStates.Deleted;
            entry.Order = ++_changeOrder;
        }

        public bool Detach(object entity)
        {
            if (entity == null) throw new ArgumentNullException(nameof(entity));
            if (!_entries.TryGetValue(entity, out var entry)) return false;
            Remove(entry);
            return true;
        }

        /// <summary>The tracking record of an entity, or null when the context does not track it.</summary>
        public EntityDescriptor GetEntityDescriptor(object entity)
        {
            if (entity == null) throw new ArgumentNullException(nameof(entity));
            // Each call returns a new descriptor built without any of the tracked entry's data.
            // The library returns the entity's own descriptor, which reports its state, identity,
            // edit link and ETag.
            return _entries.ContainsKey(entity) ? new EntityDescriptor() : null;
        }

        public void AddLink(object source, string sourceProperty, object target) => Link(source, sourceProperty, target, true);

        public void DeleteLink(object source, string sourceProperty, object target) => Link(source, sourceProperty, target, false);

        /// <summary>Sends the tracked changes one request each, in the order they were made; stops at the first failure.</summary>
        public void SaveChanges()
        {
            var changes = _entries.Values.Where(e => e.State != EntityStates.Unchanged).Select(e => new { e.Order, Change = (object)e })
                .Concat(_links.Select(l => new { l.Order, Change = (object)l }))
                .OrderBy(c => c.Order).Select(c => c.Change).ToList();
            foreach (var change in changes)
            {
                try
                {
                    if (change is EntityEntry entry) Save(entry);
                    else Save((LinkEntry)change);
                }
                catch (Exception ex) when (ex is DataServiceClientException || ex is WebException)
                {
                    throw new DataServiceRequestException("An error occurred while processing this request.", ex);
                }
            }
        }

        // ---- queries ----

        internal Uri BuildUri(TranslatedQuery query)
        {
            var sb = new StringBuilder(BaseUri.AbsoluteUri).Append(query.EntitySet).Append(query.KeySegment);
            if (query.Terminal == "Count" || query.Terminal == "LongCount") sb.Append("/$count");
            var options = new List<string>();
            if (query.Filters.Count == 1) options.Add("$filter=" + Uri.EscapeDataString(query.Filters[0]));
            if (query.Filters.Count > 1) options.Add("$filter=" + Uri.EscapeDataString(string.Join(" and ", query.Filters.Select(f => "(" + f + ")"))));
            if (query.OrderBy.Count > 0) options.Add("$orderby=" + Uri.EscapeDataString(string.Join(",", query.OrderBy)));
            if (query.Skip.HasValue) options.Add("$skip=" + query.Skip.Value);
            if (query.Top.HasValue) options.Add("$top=" + query.Top.Value);
            if (query.Expand != null) options.Add("$expand=" + Uri.EscapeDataString(query.Expand));
            if (query.Select != null) options.Add("$select=" + Uri.EscapeDataString(query.Select));
            if (options.Count > 0) sb.Append('?').Append(string.Join("&", options));
            return new Uri(sb.ToString());
        }

        internal long ExecuteCount(Uri uri)
        {
            var response = Query(uri, "text/plain");
            return response == null ? 0 : long.Parse(response.Body.Trim(), Globalization.CultureInfo.InvariantCulture);
        }

        internal List<object> ExecuteQuery(TranslatedQuery query)
        {
            var items = Read(query.RequestUri, true, out var set);
            var track = MergeOption != MergeOption.NoTracking && !query.Partial;
            var entities = items.Select(i => Materialize((JObject)i, query.EntityType, set ?? query.EntitySet, track)).ToList();
            if (query.Projection == null) return entities;
            var selector = query.Projection.Compile();
            return entities.Select(e => selector.DynamicInvoke(e)).ToList();
        }

        private List<JToken> Read(Uri uri, bool entities, out string entitySet)
        {
            entitySet = null;
            var response = Query(uri, JsonAccept);
            return response == null ? new List<JToken>() : Json.Items(Json.Parse(response.Body), entities, out entitySet);
        }

        /// <summary>A GET whose failure is a DataServiceQueryException; null for 404 when IgnoreResourceNotFoundException is set.</summary>
        private Response Query(Uri uri, string accept)
        {
            Response response;
            try
            {
                response = Send("GET", uri, accept, null, null);
            }
            catch (WebException ex)
            {
                throw new DataServiceQueryException("An error occurred while processing this request.", ex);
            }
            if (response.Status == 404 && IgnoreResourceNotFoundException) return null;
            if (response.Status >= 400)
                throw new DataServiceQueryException("An error occurred while processing this request.", new DataServiceClientException(response.Body, response.Status));
            return response;
        }

        // ---- reading entities ----

        private object Materialize(JObject json, Type type, string entitySet, bool track)
        {
            var typeName = Json.Annotation(json, "odata.type", "type");
            var resolved = typeName == null ? null : ResolveType?.Invoke(typeName);
            if (resolved != null && type.IsAssignableFrom(resolved)) type = resolved;
            var link = Json.Annotation(json, "odata.editLink", "uri") ?? (string)json["odata.id"];
            var set = SetOfLink(link) ?? entitySet ?? Metadata.EntitySetOf(type);
            var entity = Activator.CreateInstance(type);
            Fill(entity, json, track, false);
            var key = Metadata.KeySegment(entity);
            if (!track || key == null || set == null) return entity;

            var etag = Json.Annotation(json, "odata.etag", "etag");
            if (_identities.TryGetValue(set + key, out var existing))
            {
                var overwrite = MergeOption == MergeOption.OverwriteChanges ||
                                (MergeOption == MergeOption.PreserveChanges && existing.State == EntityStates.Unchanged);
                Fill(existing.Entity, json, track, !overwrite);
                if (overwrite && etag != null) existing.ETag = etag;
                return existing.Entity;
            }
            Track(new EntityEntry { Entity = entity, EntitySet = set, Identity = set + key, ETag = etag,
                EditLink = link != null ? new Uri(BaseUri, link) : new Uri(BaseUri, set + key) });
            return entity;
        }

        /// <summary>Copies the JSON properties onto the entity; expanded navigation properties become entities too.</summary>
        private void Fill(object entity, JObject json, bool track, bool navigationOnly)
        {
            var type = entity.GetType();
            foreach (var property in json.Properties())
            {
                if (Json.IsAnnotation(property.Name)) continue;
                var pi = type.GetProperty(property.Name, BindingFlags.Public | BindingFlags.Instance);
                if (pi == null) continue;
                var target = Metadata.NavigationTarget(pi);
                var value = property.Value;
                if (target == null)
                {
                    if (!navigationOnly && pi.CanWrite) pi.SetValue(entity, Json.ToClr(value, pi.PropertyType), null);
                    continue;
                }
                if (value is JObject deferred && deferred["__deferred"] != null) continue;
                if (!Metadata.IsCollection(pi))
                {
                    if (pi.CanWrite)
                        pi.SetValue(entity, value is JObject one ? Materialize(one, target, Metadata.EntitySetOf(target), track) : null, null);
                    continue;
                }
                var array = value as JArray ?? (value as JObject)?["results"] as JArray;
                if (array == null) continue;
                var collection = pi.GetValue(entity, null);
                if (collection == null)
                {
                    if (!pi.CanWrite) continue;
                    var collectionType = pi.PropertyType.IsInterface ? typeof(List<>).MakeGenericType(target) : pi.PropertyType;
                    collection = Activator.CreateInstance(collectionType);
                    pi.SetValue(entity, collection, null);
                }
                collection.GetType().GetMethod("Clear", Type.EmptyTypes)?.Invoke(collection, null);
                var add = collection.GetType().GetMethod("Add", new[] { target });
                foreach (var item in array.OfType<JObject>())
                    add.Invoke(collection, new[] { Materialize(item, target, Metadata.EntitySetOf(target), track) });
            }
        }

        private static string SetOfLink(string link)
        {
            if (link == null) return null;
            var paren = link.LastIndexOf('(');
            if (paren < 0) return null;
            var slash = link.LastIndexOf('/', paren);
            return link.Substring(slash + 1, paren - slash - 1);
        }

        // ---- changes ----

        private void CheckNew(string entitySetName, object entity)
        {
            if (string.IsNullOrEmpty(entitySetName)) throw new ArgumentException("An entity set name is needed.", nameof(entitySetName));
            if (entity == null) throw new ArgumentNullException(nameof(entity));
            if (_entries.ContainsKey(entity)) throw new InvalidOperationException("The context is already tracking the entity.");
        }

        private EntityEntry Entry(object entity)
        {
            if (entity == null) throw new ArgumentNullException(nameof(entity));
            if (!_entries.TryGetValue(entity, out var entry)) throw new InvalidOperationException("The context is not currently tracking the entity.");
            return entry;
        }

        private void Track(EntityEntry entry)
        {
            _entries[entry.Entity] = entry;
            if (entry.Identity != null) _identities[entry.Identity] = entry;
        }

        private void Remove(EntityEntry entry)
        {
            _entries.Remove(entry.Entity);
            if (entry.Identity != null && _identities.TryGetValue(entry.Identity, out var known) && known == entry) _identities.Remove(entry.Identity);
            _links.RemoveAll(l => ReferenceEquals(l.Source, entry.Entity) || ReferenceEquals(l.Target, entry.Entity));
        }

        private void Link(object source, string sourceProperty, object target, bool add)
        {
            Entry(source);
            Entry(target);
            var property = source.GetType().GetProperty(sourceProperty);
            if (property == null || !Metadata.IsNavigation(property))
                throw new ArgumentException("'" + sourceProperty + "' is not a navigation property of " + source.GetType().Name + ".", nameof(sourceProperty));
            var existing = _links.FirstOrDefault(l => ReferenceEquals(l.Source, source) && l.Property == sourceProperty && ReferenceEquals(l.Target, target));
            if (existing != null)
            {
                if (existing.Added == add) throw new InvalidOperationException("The context is already tracking the relationship.");
                _links.Remove(existing);
                return;
            }
            _links.Add(new LinkEntry { Source = source, Property = sourceProperty, Target = target, Added = add, Order = ++_changeOrder });
        }

        private void Save(EntityEntry entry)
        {
            switch (entry.State)
            {
                case EntityStates.Added:
                    var created = Check(Send("POST", new Uri(BaseUri, entry.EntitySet), JsonAccept, Serialize(entry.Entity), null));
                    if (Json.Parse(created.Body) is JToken body && Json.Items(body, true, out _).FirstOrDefault() is JObject json)
                    {
                        Fill(entry.Entity, json, MergeOption != MergeOption.NoTracking, false);
                        entry.ETag = Json.Annotation(json, "odata.etag", "etag");
                    }
                    entry.ETag = created.ETag ?? entry.ETag;
                    var key = Metadata.KeySegment(entry.Entity);
                    entry.Identity = key == null ? null : entry.EntitySet + key;
                    entry.EditLink = created.Location != null ? new Uri(created.Location) : entry.Identity != null ? new Uri(BaseUri, entry.Identity) : null;
                    entry.State = EntityStates.Unchanged;
                    if (entry.Identity != null && !_identities.ContainsKey(entry.Identity)) _identities[entry.Identity] = entry;
                    break;
                case EntityStates.Modified:
                    var updated = Check(Send("MERGE", entry.EditLink, JsonAccept, Serialize(entry.Entity), entry.ETag));
                    entry.ETag = updated.ETag ?? entry.ETag;
                    entry.State = EntityStates.Unchanged;
                    break;
                case EntityStates.Deleted:
                    Check(Send("DELETE", entry.EditLink, JsonAccept, null, entry.ETag));
                    Remove(entry);
                    break;
            }
        }

        private void Save(LinkEntry link)
        {
            var source = Entry(link.Source);
            var target = Entry(link.Target);
            var links = source.EditLink.AbsoluteUri + "/$links/" + link.Property;
            if (link.Added)
                Check(Send("POST", new Uri(links), JsonAccept, new JObject { ["url"] = target.EditLink.AbsoluteUri }, null));
            else
            {
                var collection = Metadata.IsCollection(link.Source.GetType().GetProperty(link.Property));
                Check(Send("DELETE", new Uri(collection ? links + Metadata.KeySegment(link.Target) : links), JsonAccept, null, null));
            }
            _links.Remove(link);
        }

        /// <summary>The entity's plain properties as a V3 light JSON entry.</summary>
        private JObject Serialize(object entity)
        {
            var json = new JObject();
            var typeName = ResolveName?.Invoke(entity.GetType());
            if (typeName != null) json["odata.type"] = typeName;
            foreach (var property in Metadata.DataProperties(entity.GetType()))
                json[property.Name] = Json.ToJson(property.GetValue(entity, null));
            return json;
        }

        // ---- HTTP ----

        private static Response Check(Response response)
        {
            if (response.Status >= 400) throw new DataServiceClientException(response.Body, response.Status);
            return response;
        }

        private Response Send(string method, Uri uri, string accept, JObject body, string etag)
        {
            var request = (HttpWebRequest)WebRequest.Create(uri);
            request.Method = method;
            request.Accept = accept;
            request.Credentials = Credentials;
            request.Headers["DataServiceVersion"] = "3.0;NetFx";
            request.Headers["MaxDataServiceVersion"] = "3.0;NetFx";
            if (Timeout > 0) request.Timeout = request.ReadWriteTimeout = Timeout * 1000;
            if (etag != null) request.Headers[HttpRequestHeader.IfMatch] = etag;
            if (body != null || method == "POST")
            {
                var bytes = body == null ? new byte[0] : Encoding.UTF8.GetBytes(body.ToString(Formatting.None));
                if (body != null) request.ContentType = JsonType;
                request.ContentLength = bytes.Length;
                using (var stream = request.GetRequestStream()) stream.Write(bytes, 0, bytes.Length);
            }
            HttpWebResponse response;
            try
            {
                response = (HttpWebResponse)request.GetResponse();
            }
            catch (WebException ex) when (ex.Response is HttpWebResponse failed)
            {
                response = failed;
            }
            using (response)
            using (var reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8))
            {
                return new Response
                {
                    Status = (int)response.StatusCode,
                    Body = reader.ReadToEnd(),
                    Location = response.Headers[HttpResponseHeader.Location],
                    ETag = response.Headers[HttpResponseHeader.ETag],
                };
            }
        }

        private sealed class Response
        {
            internal int Status;
            internal string Body;
            internal string Location;
            internal string ETag;
        }

        private enum EntityStates
        {
            Unchanged,
            Added,
            Modified,
            Deleted,
        }

        private sealed class EntityEntry
        {
            internal object Entity;
            internal string EntitySet;
            internal string Identity;
            internal Uri EditLink;
            internal string ETag;
            internal EntityStates State;
            internal int Order;
        }

        private sealed class LinkEntry
        {
            internal object Source;
            internal string Property;
            internal object Target;
            internal bool Added;
            internal int Order;
        }

        private sealed class ReferenceComparer : IEqualityComparer<object>
        {
            internal static readonly ReferenceComparer Instance = new ReferenceComparer();
            public new bool Equals(object x, object y) => ReferenceEquals(x, y);
            public int GetHashCode(object obj) => RuntimeHelpers.GetHashCode(obj);
        }
    }
}
