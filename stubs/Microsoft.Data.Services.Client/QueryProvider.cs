// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// the LINQ provider that turns a query over an entity set into an OData V3 URI.
using System.Linq;
using System.Linq.Expressions;

namespace System.Data.Services.Client
{
    internal sealed class QueryProvider : IQueryProvider
    {
        internal readonly DataServiceContext Context;

        internal QueryProvider(DataServiceContext context)
        {
            Context = context;
        }

        public IQueryable CreateQuery(Expression expression) => throw new NotImplementedException();
        public IQueryable<T> CreateQuery<T>(Expression expression) => new DataServiceQuery<T>(expression, this);
        public object Execute(Expression expression) => throw new NotImplementedException();
        public T Execute<T>(Expression expression) => throw new NotImplementedException();

        internal TranslatedQuery Translate(Expression expression) => throw new NotImplementedException();
    }

    internal sealed class TranslatedQuery
    {
        internal Uri RequestUri;
    }
}
