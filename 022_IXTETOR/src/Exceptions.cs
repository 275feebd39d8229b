/*
 * Maps failures from the data-service client to a small hierarchy of nested IXTETOR exceptions,
 * and writes exception chains out as text. TranslatedException does the mapping: it returns an
 * IXTETOR exception already in the chain, otherwise classifies transport failures by type and
 * WebException status, and otherwise reads the server's OData error body to pick a type by the
 * named server type, the HTTP status or the message text. The Is, ExceptionType and
 * ExceptionMessage helpers each translate first and then inspect the result, so callers can pass
 * raw exceptions.
 */
using System;
using System.Data.Services.Client;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using Newtonsoft.Json.Linq;

namespace IXTETOR
{
    /// <summary>
    /// Turns the errors the data-service client raises (transport failures and the server's OData
    /// error replies) into the IXTETOR exception types the client catches, and writes exception
    /// chains out as text.
    /// </summary>
    public static class Exceptions
    {
        /// <summary>
        /// Returns the type, message and stack trace of the exception and of every inner exception.
        /// </summary>
        public static string ToString(Exception ex)
        {
            // A null exception gives an empty string; inner exceptions are numbered from 1,
            // outermost first.
            if (ex == null) return String.Empty;
            string text = "Exception type " + ex.GetType() + Environment.NewLine + "Exception message: " + ex.Message + Environment.NewLine + "Stack trace: " + ex.StackTrace + Environment.NewLine;
            int i = 1;
            for (Exception inner = ex.InnerException; inner != null; inner = inner.InnerException, i++)
            {
                text += "---BEGIN InnerException (" + i + ")--- " + Environment.NewLine + "Exception type " + inner.GetType() + Environment.NewLine + "Exception message: " + inner.Message + Environment.NewLine + "Stack trace: " + inner.StackTrace + Environment.NewLine + "---END Inner Exception" + Environment.NewLine + Environment.NewLine;
            }
            return text;
        }

        /// <summary>
        /// The last exception of the InnerException chain.
        /// </summary>
        public static Exception InnerMostException(Exception ex)
        {
            while (ex?.InnerException != null) ex = ex.InnerException;
            return ex;
        }

        public static bool IsIXTETORException(Exception ex)
        {
            // Also true for transport failures and server error replies, since translation turns
            // them into IXTETOR exceptions; false when the chain holds neither.
            return TranslatedException(ex) is IXTETORException;
        }

        public static bool IsIXTETORDataNotFoundException(Exception ex)
        {
            // True when the chain already holds one, or when the reply maps to it, such as status
            // 404 or 401 without a known IXTETOR type name.
            return TranslatedException(ex) is IXTETORDataNotFoundException;
        }

        /// <summary>
        /// The type of the error the server reported (or the IXTETOR type it was translated to);
        /// for any other exception its own type.
        /// </summary>
        public static Type ExceptionType(Exception ex)
        {
            var translated = TranslatedException(ex);
            // ServerExceptionType is null when the server named no type, or one that no loaded
            // assembly defines; the translated exception's own type is returned then.
            return (translated as IXTETORException)?.ServerExceptionType ?? translated?.GetType();
        }

        public static string ExceptionMessage(Exception ex)
        {
            return TranslatedException(ex)?.Message;
        }

        /// <summary>
        /// Returns the IXTETOR exception that stands for the error, or the exception itself when it
        /// is neither a transport failure nor an error reply of the server.
        /// </summary>
        public static Exception TranslatedException(this Exception ex)
        {
            if (ex == null) return null;
            // An IXTETOR exception anywhere in the chain is returned unchanged, so translating an
            // already translated exception, or one wrapping it, does not wrap it again.
            for (Exception e = ex; e != null; e = e.InnerException)
            {
                if (e is IXTETORException) return e;
            }

            var webException = Find<WebException>(ex);
            // Both searches take the outermost match in the chain; the client exception's Message
            // is what ServerError parses as the reply body.
            var clientException = Find<DataServiceClientException>(ex);
            if (clientException == null)
            {
                if (webException != null)
                {
                    // Only ProtocolError, an HTTP error status, leaves the switch; it goes on to
                    // the checks below and, if none matches, to server error parsing.
                    switch (webException.Status)
                    {
                        case WebExceptionStatus.Timeout:
                            return new IXTETORTimeoutException(webException.Message, ex);
                        case WebExceptionStatus.ConnectFailure:
                        case WebExceptionStatus.NameResolutionFailure:
                            return new IXTETORCannotConnectToHostException(webException.Message, ex);
                        case WebExceptionStatus.ProtocolError:
                            break;
                        default:
                            return new IXTETORConnectivityException(webException.Message, ex);
                    }
                }
                // Checked in this order, so a chain holding both a SocketException and a
                // TimeoutException becomes a cannot-connect exception.
                if (Find<SocketException>(ex) is SocketException socketException)
                    return new IXTETORCannotConnectToHostException(socketException.Message, ex);
                if (Find<TimeoutException>(ex) is TimeoutException timeoutException)
                    return new IXTETORTimeoutException(timeoutException.Message, ex);
                if (Find<HttpRequestException>(ex) is HttpRequestException httpException)
                    return new IXTETORConnectivityException(httpException.Message, ex);
                // Past this return at least one of the two exceptions is set, so the status
                // expression below never reads a null webException.
                if (webException == null) return ex;
            }

            // A client exception with StatusCode 404 gives 404; a WebException without an
            // HttpWebResponse gives 0.
            int statusCode = clientException?.StatusCode ?? (int?)(webException.Response as HttpWebResponse)?.StatusCode ?? 0;
            ServerError(clientException?.Message, out string serverType, out string message);
            message = message ?? clientException?.Message ?? webException?.Message;
            return FromServerError(statusCode, serverType, message, ex);
        }

        private static Exception FromServerError(int statusCode, string serverType, string message, Exception ex)
        {
            // Keeps only the simple name: "IXTETOR.Exceptions+IXTETORTimeoutException" becomes
            // "IXTETORTimeoutException", which matches the nested class of that name.
            string typeName = serverType?.Split('+', '.').Last();
            var ixtetorType = typeName == null ? null : typeof(Exceptions).GetNestedTypes().FirstOrDefault(t => t.Name == typeName && typeof(IXTETORException).IsAssignableFrom(t));
            // A matched type is built through its (string, Exception) constructor, which each
            // nested exception class here has.
            if (ixtetorType != null)
                return (Exception)Activator.CreateInstance(ixtetorType, message, ex);

            // Status checks come after the type-name match, so a named IXTETOR type wins over the
            // status; 401 is reported as not found too.
            if (statusCode == 404 || statusCode == 401)
                return new IXTETORDataNotFoundException(message, ex);
            if (statusCode == 412 || typeName == "OptimisticConcurrencyException" || typeName == "DbUpdateConcurrencyException")
                return new IXTETOROptimisticConcurrencyViolationException(message, ex);
            // Matched on the message text alone, whatever the server type or status.
            if (message != null && (message.Contains("REFERENCE constraint") || message.Contains("FOREIGN KEY constraint") || message.Contains("a foreign key constraint fails")))
                return new IXTETORReferentialIntegrityViolationException(message, ex);
            if (typeName == "SqlException" && message != null && message.IndexOf("timeout", StringComparison.OrdinalIgnoreCase) >= 0)
                return new IXTETORTimeoutException(message, ex);

            // Fallback for everything else; ServerExceptionType is replaced after the constructor
            // set it, and is null when the server type is missing or unresolvable.
            return new IXTETORException(message, ex) { ServerExceptionType = ServerType(serverType) };
        }

        /// <summary>
        /// Reads the type and message of the innermost error out of an OData error reply (JSON
        /// "odata.error"/"error" with "innererror" and "internalexception").
        /// </summary>
        private static void ServerError(string body, out string type, out string message)
        {
            type = null;
            message = null;
            // Text before the first '{' is skipped; no brace, or a null body, returns at once with
            // both outputs null.
            int start = body?.IndexOf('{') ?? -1;
            if (start < 0) return;
            JToken error;
            try
            {
                // A malformed body, or one that is not a JSON object, throws a JsonException that
                // is caught below.
                var reply = JObject.Parse(body.Substring(start));
                error = reply["odata.error"] ?? reply["error"];
            }
            catch (Newtonsoft.Json.JsonException)
            {
                return;
            }
            if (error == null) return;
            var topMessage = error["message"];
            // The top message is a string or an object holding it under "value":
            // {"message":{"value":"Not found"}} gives "Not found".
            message = topMessage is JObject ? (string)topMessage["value"] : (string)topMessage;
            // Each nested level's type and message replace the earlier ones when present, so the
            // deepest level stating them wins: innererror {message A, internalexception {type T,
            // message B}} yields T and B.
            for (var inner = error["innererror"]; inner != null && inner.Type == JTokenType.Object; inner = inner["internalexception"])
            {
                type = (string)inner["type"] ?? type;
                message = (string)inner["message"] ?? message;
            }
        }

        private static Type ServerType(string typeName)
        {
            if (String.IsNullOrEmpty(typeName)) return null;
            // Type.GetType with a name that is not assembly-qualified searches only the calling
            // assembly and mscorlib, so every loaded assembly is then searched, taking the first
            // match.
            return Type.GetType(typeName) ?? AppDomain.CurrentDomain.GetAssemblies().Select(a => a.GetType(typeName)).FirstOrDefault(t => t != null);
        }

        private static T Find<T>(Exception ex) where T : Exception
        {
            for (Exception e = ex; e != null; e = e.InnerException)
            {
                if (e is T found) return found;
            }
            return null;
        }

        public class IXTETORException : Exception
        {
            public IXTETORException(string message, Exception innerException = null) : base(message, innerException)
            {
                // GetType gives the runtime type, so each subclass reports itself; within this
                // file, only the fallback in FromServerError replaces it.
                ServerExceptionType = GetType();
            }

            /// <summary>
            /// The type of the error behind this exception: the server's, when it named one this
            /// side knows, else this exception's own type.
            /// </summary>
            public Type ServerExceptionType { get; internal set; }
        }

        public class IXTETORConnectivityException : IXTETORException
        {
            public IXTETORConnectivityException(string message, Exception innerException = null) : base(message, innerException) { }
        }

        /// <summary>
        /// Derives from the connectivity exception, so catching that type also catches host
        /// connection failures.
        /// </summary>
        public class IXTETORCannotConnectToHostException : IXTETORConnectivityException
        {
            public IXTETORCannotConnectToHostException(string message, Exception innerException = null) : base(message, innerException) { }
        }

        public class IXTETORTimeoutException : IXTETORException
        {
            public IXTETORTimeoutException(string message, Exception innerException = null) : base(message, innerException) { }
        }

        public class IXTETORDataNotFoundException : IXTETORException
        {
            public IXTETORDataNotFoundException(string message, Exception innerException = null) : base(message, innerException) { }
        }

        public class IXTETORReferentialIntegrityViolationException : IXTETORException
        {
            public IXTETORReferentialIntegrityViolationException(string message, Exception innerException = null) : base(message, innerException) { }
        }

        public class IXTETOROptimisticConcurrencyViolationException : IXTETORException
        {
            public IXTETOROptimisticConcurrencyViolationException(string message, Exception innerException = null) : base(message, innerException) { }
        }

        /// <summary>
        /// Within this file, the licence exceptions are created only when a server error names them
        /// by type.
        /// </summary>
        public class IXTETORServerLicenceDuplicateException : IXTETORException
        {
            public IXTETORServerLicenceDuplicateException(string message, Exception innerException = null) : base(message, innerException) { }
        }

        public class IXTETORServerLicenceExpiredOrInvalidException : IXTETORException
        {
            public IXTETORServerLicenceExpiredOrInvalidException(string message, Exception innerException = null) : base(message, innerException) { }
        }
    }
}
