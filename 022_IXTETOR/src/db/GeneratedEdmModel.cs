using System;
using System.Data.Services.Common;
using System.Linq;

namespace IXTETOR.db
{
    /// <summary>
    /// The service model (PelviriaModel) the context hands to Format.LoadServiceModel: the entity types of this
    /// namespace, whose DataServiceKey and EntitySet attributes name their keys and entity sets.
    /// </summary>
    internal static class GeneratedEdmModel
    {
        private static readonly Lazy<Type[]> Model = new Lazy<Type[]>(() =>
            typeof(GeneratedEdmModel).Assembly.GetTypes().Where(t => t.Namespace == "IXTETOR.db" && t.IsDefined(typeof(EntitySetAttribute), false)).ToArray());

        public static object GetInstance() => Model.Value;
    }
}
