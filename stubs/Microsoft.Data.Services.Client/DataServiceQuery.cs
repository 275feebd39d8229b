// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// DataServiceQuery<T>, a LINQ query over an entity set that runs as an OData V3 request.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;

namespace System.Data.Services.Client
{
    public abstract class DataServiceQuery : IQueryable
    {
        internal DataServiceQuery() { }

        /// <summary>Set for the query CreateQuery makes over a whole entity set.</summary>
        internal string EntitySetName;

        public abstract Expression Expression { get; }
        public abstract IQueryProvider Provider { get; }
        public abstract Type ElementType { get; }

        /// <summary>The URI this query asks (relative parts joined to the context's BaseUri).</summary>
        public abstract Uri RequestUri { get; }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumeratorCore();

        internal abstract IEnumerator GetEnumeratorCore();
    }

    public class DataServiceQuery<TElement> : DataServiceQuery, IOrderedQueryable<TElement>
    {
        private readonly QueryProvider _provider;

        internal DataServiceQuery(string entitySetName, QueryProvider provider) : this((Expression)null, provider)
        {
            EntitySetName = entitySetName;
        }

        internal DataServiceQuery(Expression expression, QueryProvider provider)
        {
            Expression = expression ?? Expression.Constant(this);
            _provider = provider;
        }

        public override Expression Expression { get; }
        public override IQueryProvider Provider => _provider;
        public override Type ElementType => typeof(TElement);
        public override Uri RequestUri => _provider.Translate(Expression).RequestUri;

        public IEnumerator<TElement> GetEnumerator() => _provider.Execute<IEnumerable<TElement>>(Expression).GetEnumerator();

        internal override IEnumerator GetEnumeratorCore() => GetEnumerator();

        public override string ToString() => RequestUri.ToString();
    }
}
