/*
 * Attempts a strict deserialisation. MissingMemberHandling.Error makes any JSON property without a
 * matching member fail the parse. Any exception, or a null result, gives false with result set to
 * its default. HmrcApiErrorHandler relies on this to tell error shapes apart.
 */
using System;
using Newtonsoft.Json;

namespace Pelviria.Hmrc
{
    public static class JsonExtension
    {
        public static bool TryParseJson<T>(this string obj, out T result)
        {
            try
            {
                var jsonSerializerSettings = new JsonSerializerSettings {MissingMemberHandling = MissingMemberHandling.Error};
                // An empty body deserialises to null without throwing; that is no match either.
                result = JsonConvert.DeserializeObject<T>(obj, jsonSerializerSettings);
                return result != null;
            }
            catch (Exception)
            {
                // A null input or malformed JSON throws inside the try and ends here as a plain
                // false.
                result = default(T);
                return false;
            }
        }
    }
}
