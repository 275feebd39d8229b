// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// reads OData V3 JSON answers (light JSON "value"/"odata.*", or verbose JSON "d"/"results"/"__metadata")
// and writes values the way V3 light JSON carries them.
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace System.Data.Services.Client
{
    internal static class Json
    {
        internal static JToken Parse(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            using (var reader = new JsonTextReader(new StringReader(text)) { DateParseHandling = DateParseHandling.None, FloatParseHandling = FloatParseHandling.Decimal })
            {
                return JToken.ReadFrom(reader);
            }
        }

        /// <summary>The items of an answer: the entries of a feed or collection, or the one entity or value.</summary>
        internal static List<JToken> Items(JToken root, bool entities, out string entitySet)
        {
            entitySet = null;
            if (root == null) return new List<JToken>();
            if (root is JObject o)
            {
                if (o["d"] != null)
                {
                    var d = o["d"];
                    if (d is JObject dj)
                    {
                        if (dj["results"] is JArray results) return results.ToList();
                        if (!entities && dj["__metadata"] == null && dj.Count == 1) return new List<JToken> { dj.Properties().First().Value };
                    }
                    return d is JArray da ? da.ToList() : new List<JToken> { d };
                }
                var context = (string)o["odata.metadata"];
                var hash = context?.IndexOf('#') ?? -1;
                var fragment = hash >= 0 ? context.Substring(hash + 1) : null;
                var element = fragment != null && fragment.EndsWith("/@Element");
                if (fragment != null) entitySet = element ? fragment.Substring(0, fragment.Length - "/@Element".Length) : fragment;
                if (o["value"] != null && !element && (fragment != null || !entities || o["value"] is JArray))
                    return o["value"] is JArray va ? va.ToList() : new List<JToken> { o["value"] };
                return new List<JToken> { o };
            }
            return root is JArray a ? a.ToList() : new List<JToken> { root };
        }

        /// <summary>The property name is an annotation (odata.*, __metadata, Name@odata.*), not data.</summary>
        internal static bool IsAnnotation(string name) => name.StartsWith("__") || name.Contains(".") || name.Contains("@");

        internal static string Annotation(JObject o, string light, string verbose)
        {
            var value = (string)o[light];
            if (value != null) return value;
            return o["__metadata"] is JObject m ? (string)m[verbose] : null;
        }

        /// <summary>A JSON value as the CLR type asked for.</summary>
        internal static object ToClr(JToken token, Type type)
        {
            if (token == null || token.Type == JTokenType.Null || token.Type == JTokenType.Undefined)
            {
                if (type.IsValueType && Nullable.GetUnderlyingType(type) == null) return Activator.CreateInstance(type);
                return null;
            }
            var t = Nullable.GetUnderlyingType(type) ?? type;
            if (t == typeof(string)) return token.Type == JTokenType.String ? (string)token : token.ToString(Newtonsoft.Json.Formatting.None);
            if (t == typeof(byte[])) return Convert.FromBase64String((string)token);
            if (t == typeof(DateTime)) return ToDateTime((string)token);
            if (t == typeof(DateTimeOffset))
            {
                var s = (string)token;
                return s.StartsWith("/Date(") ? new DateTimeOffset(ToDateTime(s), TimeSpan.Zero) : XmlConvert.ToDateTimeOffset(s);
            }
            if (t == typeof(TimeSpan)) return XmlConvert.ToTimeSpan((string)token);
            if (t == typeof(Guid)) return Guid.Parse((string)token);
            if (t.IsEnum) return Enum.ToObject(t, Convert.ToInt64(ToClr(token, typeof(long)), CultureInfo.InvariantCulture));
            if (t == typeof(double) || t == typeof(float))
            {
                var s = token.Type == JTokenType.String ? (string)token : null;
                double d = s == "INF" ? double.PositiveInfinity : s == "-INF" ? double.NegativeInfinity : s == "NaN" ? double.NaN
                    : Convert.ToDouble(((JValue)token).Value, CultureInfo.InvariantCulture);
                return t == typeof(float) ? (object)(float)d : d;
            }
            if (t.IsPrimitive || t == typeof(decimal)) return Convert.ChangeType(((JValue)token).Value, t, CultureInfo.InvariantCulture);
            var element = TypeSystem.ElementType(t);
            if (element != null && token is JArray array)
            {
                var list = (IList)Activator.CreateInstance(t.IsInterface || t.IsArray ? typeof(List<>).MakeGenericType(element) : t);
                foreach (var item in array) list.Add(ToClr(item, element));
                if (!t.IsArray) return list;
                var result = Array.CreateInstance(element, list.Count);
                list.CopyTo(result, 0);
                return result;
            }
            return token.ToObject(t);
        }

        /// <summary>Edm.DateTime as "2013-05-01T10:00:00" (light) or "/Date(ms)/" (verbose); the wall-clock value is kept.</summary>
        private static DateTime ToDateTime(string s)
        {
            if (s.StartsWith("/Date("))
            {
                var digits = s.Substring(6, s.IndexOf(')') - 6);
                var end = digits.IndexOfAny(new[] { '+', '-' }, 1);
                var ms = long.Parse(end > 0 ? digits.Substring(0, end) : digits, CultureInfo.InvariantCulture);
                return new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Unspecified).AddMilliseconds(ms);
            }
            return DateTime.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
        }

        /// <summary>A CLR value as V3 light JSON writes it (Edm.Decimal and Edm.Int64 as strings).</summary>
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
    }
}
