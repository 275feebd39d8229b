// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// what the client reads from its entity classes (keys, entity sets, navigation properties) in place of the
// service model.
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.Services.Common;
using System.Linq;
using System.Reflection;

namespace System.Data.Services.Client
{
    internal static class Metadata
    {
        private static readonly ConcurrentDictionary<Type, PropertyInfo[]> Keys = new ConcurrentDictionary<Type, PropertyInfo[]>();

        /// <summary>The key properties: those DataServiceKey names, else a property called ID or TypeNameID.</summary>
        internal static PropertyInfo[] KeyProperties(Type type) => Keys.GetOrAdd(type, t =>
        {
            var attribute = t.GetCustomAttributes(typeof(DataServiceKeyAttribute), true).OfType<DataServiceKeyAttribute>().FirstOrDefault();
            if (attribute != null) return attribute.KeyNames.Select(n => t.GetProperty(n)).ToArray();
            if (t.IsPrimitive || t == typeof(string) || t.IsValueType || t.IsArray) return new PropertyInfo[0];
            var key = t.GetProperties().FirstOrDefault(p => string.Equals(p.Name, "ID", StringComparison.OrdinalIgnoreCase))
                      ?? t.GetProperties().FirstOrDefault(p => string.Equals(p.Name, t.Name + "ID", StringComparison.OrdinalIgnoreCase));
            return key == null ? new PropertyInfo[0] : new[] { key };
        });

        internal static bool IsEntityType(Type type) => type != null && KeyProperties(type).Length > 0;

        /// <summary>The entity type of a navigation property (reference or collection), or null for a plain property.</summary>
        internal static Type NavigationTarget(PropertyInfo property)
        {
            var type = property.PropertyType;
            if (IsEntityType(type)) return type;
            var element = TypeSystem.ElementType(type);
            return IsEntityType(element) ? element : null;
        }

        internal static bool IsNavigation(PropertyInfo property) => NavigationTarget(property) != null;

        internal static bool IsCollection(PropertyInfo property) => !IsEntityType(property.PropertyType) && IsNavigation(property);

        internal static string EntitySetOf(Type type) =>
            type.GetCustomAttributes(typeof(EntitySetAttribute), true).OfType<EntitySetAttribute>().FirstOrDefault()?.EntitySet;

        /// <summary>The properties sent to the service: public read-write ones that are not navigation properties.</summary>
        internal static IEnumerable<PropertyInfo> DataProperties(Type type) =>
            type.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0 && IsPrimitive(p.PropertyType));

        internal static bool IsPrimitive(Type type)
        {
            type = Nullable.GetUnderlyingType(type) ?? type;
            return type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(decimal) || type == typeof(DateTime) ||
                   type == typeof(DateTimeOffset) || type == typeof(TimeSpan) || type == typeof(Guid) || type == typeof(byte[]);
        }

        internal static object[] KeyValues(object entity) =>
            KeyProperties(entity.GetType()).Select(p => p.GetValue(entity, null)).ToArray();

        /// <summary>"(5)" for one key, "(A=1,B='x')" for several; the values escaped for a URI path.</summary>
        internal static string KeySegment(string[] names, object[] values)
        {
            if (values.Length == 0 || values.Any(v => v == null)) return null;
            if (values.Length == 1) return "(" + Uri.EscapeDataString(ExpressionWriter.Literal(values[0])) + ")";
            return "(" + string.Join(",", names.Select((n, i) => n + "=" + Uri.EscapeDataString(ExpressionWriter.Literal(values[i])))) + ")";
        }

        internal static string KeySegment(object entity) =>
            KeySegment(KeyProperties(entity.GetType()).Select(p => p.Name).ToArray(), KeyValues(entity));
    }
}
