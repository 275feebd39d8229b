/*
 * Collects stateless static helpers, most of them extension methods: lenient parsing and cleanup
 * of strings, reflection-based copying and comparison of objects by their public properties,
 * conversion of lists to DataTables and comparison of tables, XML and JSON serialisation, and
 * small WinForms and WPF conveniences. No fields are shared, so any method can be called on its
 * own and in any order. A few methods build on others: TraceLn takes its caller from
 * CallerMethodName, ToDataTable maps column types through MakeNotNullable, the DataTable Equals
 * finishes with SameRows, and both line-ending methods delegate to LineEndings.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Entity.Core.EntityClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.Xml;
using System.Xml.Serialization;
using Newtonsoft.Json;
using Config = IXTETOR.Config;
using System.Data;
using System.Data.Entity.Infrastructure;

namespace IXTETOR
{
    /// <summary>
    /// Assorted helper classes
    /// </summary> 
    public static class Helpers
    {

        /// <summary>
        /// Writes one trace line as "Caller - Entity message timestamp". Caller is the method that
        /// invoked TraceLn, and the timestamp carries seven fractional-second digits.
        /// </summary>
        public static void TraceLn(this DbEntityEntry dbEntityEntry, string message)
        {
            string ts()
            {
                return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fffffff");
            }

            // Keeps only the text before the first underscore of the entity's runtime type name,
            // so an Entity Framework proxy type named like "Order_XYZ" is reported as "Order". A
            // name without an underscore is used whole.
            var entryString = dbEntityEntry.Entity.GetType().Name.Split('_').First();

            Trace.WriteLine(CallerMethodName() + " - " + entryString + " " + message + " " + ts());
        }


        /// <summary>
        /// Frame 0 is this method and frame 1 is its direct caller, so frame 2 is the caller's
        /// caller. When called from TraceLn, this yields the method that called TraceLn.
        /// </summary>
        public static string CallerMethodName()
        {
            return new StackTrace().GetFrame(2).GetMethod().Name;
        }

        /// <summary>
        /// For example, -5 gives 0, while 0 and 7 come back unchanged.
        /// </summary>
        public static int ClampAtZero(this int value)
        {
            if (value < 0)
            {
                return 0;
            }
            return value;
        }

        /// <summary>
        /// Only exactly 1 takes the singular verb: 1 gives "1 is", while 0, 2 and -1 give "0 has",
        /// "2 has" and "-1 has".
        /// </summary>
        public static string WithIsHasVerb(this int value)
        {
            return value != 1 ? $"{value} has" : $"{value} is";
        }


        /// <summary>
        /// The window's top-left corner, truncated to whole numbers, decides the screen, so a
        /// window straddling two monitors belongs to the one holding that corner.
        /// </summary>
        public static Screen CurrentScreen(this Window window)
        {
            return Screen.FromPoint(new System.Drawing.Point((int)window.Left, (int)window.Top));
        }

        /// <summary>
        /// Copies the contents of one entity to another i.e copies every member
        /// </summary>
        /// <param name="source">The source entity</param>
        /// <param name="destination">The destination entity</param>
        public static void CopyEntity(object source, object destination)
        {
            // Properties are matched by name only. Source properties with no same-named
            // destination property are skipped, and each matched value is read from the source
            // getter and written through the destination setter.
            Type t = source.GetType();
            Type tdest = destination.GetType();
            foreach (PropertyInfo p in t.GetProperties())
            {
                var p2 = tdest.GetProperty(p.Name);
                if (p2 != null)
                    p2.SetValue(destination, p.GetValue(source, null), null);
            }
        }

        public static bool ColumnVisibleByName(this List<Config.ListViews.ListViewColumnData> columnData, string name)
        {
            // Matching ignores case by lower-casing both sides, and a name with no matching entry
            // counts as not visible.
            var foundColumnData = columnData.FirstOrDefault(x => x.Text.ToLower() == name.ToLower());

            return foundColumnData != null && foundColumnData.ColumnVisible;
        }

        public static void RemoveByText(this ListView.ColumnHeaderCollection columns, string text)
        {
            // The header is located with FindByText, so the first header whose text matches
            // case-insensitively is the one removed.
            columns.Remove(FindByText(columns, text));
        }


        public static ColumnHeader FindByText(this ListView.ColumnHeaderCollection columnHeaders, string text)
        {
            // Returns the first header whose text equals the given text ignoring case, or null
            // when none does.
            foreach (ColumnHeader columns in columnHeaders)
            {
                if (columns.Text.ToLower() == text.ToLower())
                {
                    return columns;
                }
            }
            return null;
        }


        /// <summary>
        /// Works in place and returns the same list so calls can be chained. Equal indexes leave it
        /// unchanged, and an index out of range throws from the list indexer.
        /// </summary>
        public static IList<T> Swap<T>(this IList<T> list, int indexA, int indexB)
        {
            var tmp = list[indexA];
            list[indexA] = list[indexB];
            list[indexB] = tmp;
            return list;
        }

        /// <summary>
        /// Null and the literal text "null" both give null. Otherwise bool.TryParse accepts "true"
        /// or "false" in any letter case, and anything else, such as "yes" or "1", also gives null.
        /// </summary>
        public static bool? ToNullableBool(this string text)
        {
            if (text == null)
                return null;
            if (text == "null")
                return null;
            bool result;
            return (bool.TryParse(text, out result)) ? result : (bool?)null;
        }

        /// <summary>
        /// Same rules as ToNullableBool, except that every case which would give null gives false
        /// instead.
        /// </summary>
        public static bool ToBool(this string text)
        {
            if (text == null)
                return false;
            if (text == "null")
                return false;
            bool result;
            return (bool.TryParse(text, out result)) ? result : false;
        }

        /// <summary>
        /// Null, "null" and any text that none of the attempts below can parse give 0.
        /// </summary>
        public static decimal ToDecimal(this string text)
        {
            if (text == null)
                return 0.0M;
            if (text == "null")
                return 0.0M;
            decimal result;

            // Tries the current culture first (a null provider), then en-GB, en-US and en-ES in
            // that order, returning the first success. NumberStyles.Any allows currency symbols,
            // group separators, exponents and parentheses, so under an English culture
            // "(1,234.50)" parses as -1234.50.
            if (decimal.TryParse(text,
                                 System.Globalization.NumberStyles.Any,
                                 null, out result))
                return result;

            if (decimal.TryParse(text,
                                 System.Globalization.NumberStyles.Any,
                                 new System.Globalization.CultureInfo("en-GB"), out result))
                return result;

            if (decimal.TryParse(text,
                                 System.Globalization.NumberStyles.Any,
                                 new System.Globalization.CultureInfo("en-US"), out result))
                return result;

            if (decimal.TryParse(text,
                                 System.Globalization.NumberStyles.Any,
                                 new System.Globalization.CultureInfo("en-ES"), out result))
                return result;

            return 0.0M;

        }

        /// <summary>
        /// The match is greedy up to the last backslash, so "DOMAIN\User" and "A\B\User" both give
        /// "user". Text with no backslash is only lower-cased.
        /// </summary>
        public static string StripDomainFromUsername(this string text)
        {
            return Regex.Replace(text, @".*\\(.*)", "$1").ToLower();
        }

        public static string GetDomainFromUsername(this string text)
        {
            Regex reg = new Regex(@"^(\w+)\.*", RegexOptions.ExplicitCapture);
            return reg.Match(text).Groups[0].Value;
        }

        public static string StripNonNumericChars(this string text)
        {
            // Null becomes empty, and only digits and dots survive. So "£1,234.50" gives
            // "1234.50", and a minus sign is dropped, turning "-5" into "5".
            text = text ?? string.Empty;
            return Regex.Replace(text, @"[^0-9.]", "");
        }

        public static string TrimStartOfNonNumerics(this string text)
        {
            // Removes only the leading run of characters other than digits, dot and minus, so
            // "abc-12x" gives "-12x" and "x1y2" gives "1y2".
            text = text ?? string.Empty;
            return Regex.Replace(text, @"^[^0-9.-]+", "");
        }

        /// <summary>
        /// Removes control characters other than line breaks and tabs; null stays null.
        /// </summary>
        public static string StripControlChars(this string text)
        {
            if (text == null) return null;
            // Carriage return, line feed and tab are kept explicitly because char.IsControl
            // reports them as control characters too.
            return new string(text.Where(c => !char.IsControl(c) || c == '\r' || c == '\n' || c == '\t').ToArray());
        }

                public static string StripPercentChar(this string text)
        {
            // Null becomes empty and every percent sign is removed, so "12.5%" gives "12.5".
            text = text ?? string.Empty;
            return text.Replace("%", "");
        }

        /// <summary>
        /// Get the string name of the property
        /// </summary>
        public static string PropName<T>(System.Linq.Expressions.Expression<Func<T>> expression)
        {
            // A lambda such as () => order.Name has a plain member access as its body. When the
            // property's type must be converted to T, as with an int property and T of object, the
            // access is wrapped in a Convert node and the name is taken from its operand.
            if (expression.Body is System.Linq.Expressions.MemberExpression)
                return ((System.Linq.Expressions.MemberExpression)expression.Body).Member.Name;
            return ((System.Linq.Expressions.MemberExpression)((System.Linq.Expressions.UnaryExpression)expression.Body).Operand).Member.Name;
        }

        public static int ToInteger(this string value)
        {
            int returnValue;

            // Uses the current culture with integer style only, so "42" gives 42, while "4.2", an
            // empty string, null and values beyond int's range give 0.
            if (int.TryParse(value, out returnValue))
            {
                return returnValue;
            }
            return 0;
        }

        public static bool IsInteger(this string value)
        {
            int returnValue;

            // Performs the same parse as ToInteger but reports success instead of the value.
            return int.TryParse(value, out returnValue);
        }

        public static bool IsDate(this string value)
        {
            DateTime returnValue;

            // Parsing uses the current culture, so whether a given text counts as a date depends
            // on the machine's date format.
            return DateTime.TryParse(value, out returnValue);
        }


        /// <summary>
        /// Checks to se whether two object are equal, by comparing every property on the object
        /// </summary>
        public static bool IsEqual<T>(this T obj1, T obj2)
        {
            // Only the public properties of the static type T are compared, not extra ones on a
            // derived runtime type.
            PropertyInfo[] properties = typeof(T).GetProperties();
            foreach (PropertyInfo property in properties)
            {
                var val1 = typeof(T).GetProperty(property.Name).GetValue(obj1, null);
                var val2 = typeof(T).GetProperty(property.Name).GetValue(obj2, null);
                // The != here compares object references, so boxed value types always differ at
                // this step and fall through to Equals. A null first value against a non-null
                // second value means not equal, and two nulls are treated as equal.
                if (val1 != val2)
                {
                    if (val1 == null)
                        return false;
                    if (!val1.Equals(val2))
                        return false;
                }
            }
            return true;
        }



        /// <summary>
        /// Makes a copy of an entity by copying the cloned properties onto the original object and returning the original.  
        /// The cloned object is useful in keeping the original value before the edits were made in case we need to compare
        /// The original object before any amendments and the  edited object to apply amendments to the db.
        /// since the original object is replaced with the new values (and object is reference type), the clonedobject object values will also have been inherently changed.
        /// This provides a copy of the original entity before edits were made.
        /// </summary>
        /// <param name="sourceEntity">Object to be cloned</param>
        /// <param name="clonedEntity">In memeory copy of entity in its original state</param>
        public static T CopyEntity<T>(T sourceEntity, T clonedEntity)
        {
            // Reflection runs over the runtime type of sourceEntity, and each property is written
            // onto clonedEntity through the same PropertyInfo.
            foreach (PropertyInfo p in sourceEntity.GetType().GetProperties())
            {
                try
                {
                    // A property that cannot be set, such as one without a setter, throws here.
                    // The exception is printed to the console and copying carries on with the next
                    // property.
                    p.SetValue(clonedEntity, p.GetValue(sourceEntity, null), null);
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex);
                }
            }
            // Returns the passed-in target, now filled with the source's values, rather than a new
            // object.
            return clonedEntity;
        }


        /// <summary>
        /// Copy all the properties from one object to the specified destination (properties must have the same name)
        /// </summary>
        public static void CopyPropertiesTo(this object source, object destination)
        {
            // If any this null throw an exception
            if (source == null || destination == null)
                throw new ArgumentNullException("Source or/and Destination Objects are null!");
            // Getting the Types of the objects
            Type typeDest = destination.GetType();

            // Iterate the Properties of the source instance and  
            // populate their destination counterparts  
            PropertyInfo[] srcProps = source.GetType().GetProperties();
            // Each check below skips a property rather than failing. Only readable source
            // properties with a same-named, writable, public, non-static and type-compatible
            // target are copied.
            foreach (PropertyInfo srcProp in srcProps)
            {
                if (!srcProp.CanRead)
                {
                    continue;
                }
                PropertyInfo targetProperty = typeDest.GetProperty(srcProp.Name);
                if (targetProperty == null)
                {
                    continue;
                }
                if (!targetProperty.CanWrite)
                {
                    continue;
                }
                // GetSetMethod(true) also returns non-public setters, which lets this check catch
                // a target whose setter is private.
                if (targetProperty.GetSetMethod(true) != null && targetProperty.GetSetMethod(true).IsPrivate)
                {
                    continue;
                }
                // GetSetMethod() returns only a public setter, so a protected or internal setter
                // gives null and the property is skipped like the private case above.
                if (targetProperty.GetSetMethod() == null || (targetProperty.GetSetMethod().Attributes & MethodAttributes.Static) != 0) //get set must not be static
                {
                    continue;
                }
                // Assignability is tested from the source type to the target type, so an int
                // source cannot fill a long target, but a derived-type source can fill a base-type
                // target.
                if (!targetProperty.PropertyType.IsAssignableFrom(srcProp.PropertyType)) //type of the prop must match to populate it
                {
                    continue;
                }
                // Any property whose type implements IEnumerable, such as a list or an array, is
                // left untouched on the destination.
                if (typeof(System.Collections.IEnumerable).IsAssignableFrom(srcProp.PropertyType)) //collections are not copied
                {
                    if (srcProp.PropertyType == typeof(string))//string is IEnumerable, but we don't want to treat it as such
                    {
                        targetProperty.SetValue(destination, srcProp.GetValue(source, null), null);
                    }
                }
                else
                {
                    targetProperty.SetValue(destination, srcProp.GetValue(source, null), null);
                }

            }
        }
        /// <summary>
        /// Convert  a list to a DataTable
        /// </summary>
        public static DataTable ToDataTable<T>(List<T> data)
        {
            // Column names and order follow TypeDescriptor's properties for T, and the same index
            // order is used to read each row's values.
            PropertyDescriptorCollection props = TypeDescriptor.GetProperties(typeof(T));
            DataTable table = new DataTable();
            for (int i = 0; i < props.Count; i++)
            {
                PropertyDescriptor prop = props[i];
                // Nullable property types are mapped to their underlying types, since a
                // DataColumn's type cannot itself be Nullable<T>.
                table.Columns.Add(prop.Name, prop.PropertyType.MakeNotNullable());
            }
            object[] values = new object[props.Count];
            foreach (T item in data)
            {
                for (int i = 0; i < values.Length; i++)
                {
                    values[i] = props[i].GetValue(item);
                }
                table.Rows.Add(values);
            }
            // AcceptChanges leaves every added row in the Unchanged state, so GetChanges on the
            // new table returns null until it is edited.
            table.AcceptChanges();
            return table;
        }


        private static Type MakeNotNullable(this Type type)
        {
            // The match is on the lower-cased type name. Any other nullable maps to its
            // underlying type, such as Int64 for Nullable<Int64>.
            if (type.FullName.ToLower().Contains("nullable") && type.FullName.ToLower().Contains("datetime"))
                return typeof(System.DateTime);
            if (type.FullName.ToLower().Contains("nullable") && type.FullName.ToLower().Contains("boolean"))
                return typeof(System.Boolean);
            return Nullable.GetUnderlyingType(type) ?? type;
        }

        /// <summary>
        /// Two null tables count as equal, and a null table against a non-null one does not.
        /// </summary>
        public static bool Equals(DataTable dt1, DataTable dt2)
        {
            // Check for null
            if (dt1 == null && dt2 == null)
                return true;
            if (dt1 == null && dt2 != null)
                return false;
            if (dt1 != null && dt2 == null)
                return false;

            // Clone datatables to keep origianls unchanged.
            DataTable t1 = dt1.Copy();
            // Merge changes the table it is called on, so it works on copies and leaves the
            // caller's tables as they were. The result is true only if the merged copy reports no
            // pending changes and SameRows also finds the originals equal.
            DataTable t2 = dt2.Copy();

            // Merge two datatables into t1
            t1.Merge(t2);

            // If any changes, datatables are not the same
            return (t1.GetChanges() == null) && SameRows(dt1, dt2);
        }

        /// <summary>
        /// Tables match only if they have equal row and column counts and, row by row in the same
        /// order, item arrays whose values are equal by Equals.
        /// </summary>
        private static bool SameRows(DataTable a, DataTable b)
        {
            if (a.Rows.Count != b.Rows.Count || a.Columns.Count != b.Columns.Count)
                return false;
            for (int i = 0; i < a.Rows.Count; i++)
            {
                if (!a.Rows[i].ItemArray.SequenceEqual(b.Rows[i].ItemArray))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Compares every public instance property of T and returns true when none differs, using
        /// the same null and Equals rules as IsEqual.
        /// </summary>
        public static bool Equals<T>(this T self, T to) where T : class
        {
            if (self != null && to != null)
            {
                var type = typeof(T);
                return !type.GetProperties(System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance)
                    .Select(pi => new { pi, selfValue = type.GetProperty(pi.Name).GetValue(self, null) })
                        .Select(d => new
                        {
                            d,
                            toValue = type.GetProperty(d.pi.Name).GetValue(to, null)
                        })
                            .Where(@t => @t.d.selfValue != @t.toValue && (@t.d.selfValue == null ||
                                                                          !@t.d.selfValue.Equals(@t.toValue)))
                            .Select(@t => @t.d.selfValue).Any();
            }
            // Reached when either side is null, so two nulls are equal and a single null is not.
            return self == to;

        }

        /// <summary>
        /// Whether the value is DBNull
        /// </summary>
        public static bool IsDBNull(Object value)
        {
            // DBNull.Value is a single shared instance, so reference equality is enough to
            // recognise it.
            return (value == DBNull.Value);
        }

        /// <summary>
        /// Whether the object is a null object reference
        /// </summary>
        public static bool IsNull(this Object value)
        {
            return (value == null);
        }


        /// <summary>
        /// Replace line endings inline with a literal \r\n marker
        /// </summary>
        public static string ReplaceLineEndings(string value)
        {
            // Null and empty input are returned as given.
            if (string.IsNullOrEmpty(value))
            {
                return value;
            }
            else
            {
                // Replace line endings with the literal text \r\n.
                string reaplceWith = @" \r\n ";
                // Each line-break character is replaced separately, so "a\r\nb" becomes "a \r\n
                // \r\n b", with two literal markers for a carriage-return and line-feed pair.
                return LineEndings(value, reaplceWith);
            }
        }

        /// <summary>
        /// Remove inline line endings
        /// </summary>
        public static string RemoveLineEndings(string value)
        {
            // For example, "a\r\nb" becomes "ab", with no space left between the joined lines.
            return LineEndings(value, string.Empty);
        }

        public static string LineEndings(string Value, string ReplaceWith)
        {
            if (string.IsNullOrEmpty(Value))
            {
                return Value;
            }

            // These seven characters are line feed, vertical tab, form feed, carriage return, next
            // line, line separator and paragraph separator.
            string s1 = Convert.ToChar(10).ToString();
            string s2 = Convert.ToChar(11).ToString();
            string s3 = Convert.ToChar(12).ToString();
            string s4 = Convert.ToChar(13).ToString();
            string s5 = Convert.ToChar(133).ToString();
            string s6 = Convert.ToChar(8232).ToString();
            string s7 = Convert.ToChar(8233).ToString();

            return Value.Replace(s1, ReplaceWith).Replace(s2, ReplaceWith).Replace(s3, ReplaceWith).Replace(s4, ReplaceWith).Replace(s5, ReplaceWith).Replace(s6, ReplaceWith).Replace(s7, ReplaceWith);
        }



        public static string EscapeSpecialCharactersUrl(string Value)
        {
            // "%" is escaped first so that the percent signs added by later replacements are not
            // escaped again. An apostrophe is doubled rather than percent-encoded, so "it's a/b"
            // becomes "it''s a%2Fb".
            return Value
                .Replace("%", "%25")
                .Replace("+", "%2B")
                .Replace("/", "%2F")
                .Replace("?", "%3F")
                .Replace("#", "%23")
                .Replace("&", "%26")
                .Replace("'", "''");
        }

        public static string EscapeSpecialCharactersXml(string Value)
        {
            // "&" is escaped first so that the ampersands of the entities added afterwards stay
            // intact. For example, "<a & b>" becomes "&lt;a &amp; b&gt;".
            return Value
                .Replace("&", "&amp;")
                .Replace(">", "&gt;")
                .Replace("<", "&lt;")
                .Replace("\"", "&quot;")
                .Replace("'", "&apos;");
        }

        public static string SafeFilePath(string Path)
        {
            var invalidChars = System.IO.Path.GetInvalidFileNameChars();
            // Drops every character the platform forbids in a file name, which on Windows includes
            // the directory separators and the colon, so "C:\dir\file?.txt" gives "Cdirfile.txt".
            return new string(Path.Where(x => !invalidChars.Contains(x)).ToArray());
        }

        public static string Right(this string Value, int Length)
        {
            // Null or empty input gives an empty string, and a Length at least the string's length
            // returns it whole. Otherwise the last Length characters are kept, so "ABCDEF" with 3
            // gives "DEF".
            if (string.IsNullOrEmpty(Value))
            {
                Value = string.Empty;
            }
            else if (Value.Length > Length)
            {
                Value = Value.Substring(Value.Length - Length, Length);
            }

            return Value;
        }

        public static string Serialise(object ObjectToSerialise, Type ObjectType)
        {
            // The XML is written to a StringWriter, so its declaration reports UTF-16 encoding.
            var xs = new XmlSerializer(ObjectType);
            TextWriter txt = new StringWriter();
            xs.Serialize(txt, ObjectToSerialise);
            return txt.ToString();
        }

        public static object Deserialise(string ObjectToDeserialise, Type ObjectType)
        {
            var xs = new XmlSerializer(ObjectType);
            TextReader txt = new StringReader(ObjectToDeserialise);
            // DTD processing is prohibited and no resolver is set, so input carrying a document
            // type definition throws instead of being read, and no external resource is fetched.
            var reader = XmlReader.Create(txt, new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null });
            return xs.Deserialize(reader);
        }

        public static string SerialiseToJson(object objectToSerialise)
        {
            return JsonConvert.SerializeObject(objectToSerialise);
        }

        public static T DeserialiseFromJson<T>(string stringToDeSerialise)
        {
            // Unlike the overload below, this one has no empty-input check and hands the text
            // straight to Json.NET.
            return Newtonsoft.Json.JsonConvert.DeserializeObject<T>(stringToDeSerialise);
        }

        public static object DeserialiseFromJson(string stringToDeSerialise, Type type)
        {
            // Null or empty text gives null without calling Json.NET.
            if (string.IsNullOrEmpty(stringToDeSerialise))
            {
                return null;
            }
            else
            {
                return JsonConvert.DeserializeObject(stringToDeSerialise, type);
            }
        }


        /// <summary>
        /// Validate an email address
        /// </summary>
        public static bool IsEmailAddress(this string value)
        {
            Regex reg = new Regex(@"^([\w\-\.]+)@((\[([0-9]{1,3}\.){3}[0-9]{1,3}\])|(([\w\-]+\.)+)([a-zA-Z]{2,25}))$");
            return reg.IsMatch(value);
        }

        public static string Base64Encode(this string plainText)
        {
            // Text is encoded as UTF-8 before Base64, so "hi" gives "aGk=".
            var plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText);
            return System.Convert.ToBase64String(plainTextBytes);
        }

        public static string Base64Decode(this string base64EncodedData)
        {
            // Reverses Base64Encode. Input that is not valid Base64 makes Convert.FromBase64String
            // throw a FormatException.
            var base64EncodedBytes = System.Convert.FromBase64String(base64EncodedData);
            return System.Text.Encoding.UTF8.GetString(base64EncodedBytes);
        }
    }
}
