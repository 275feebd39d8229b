/*
 * Decides which version pairs are compatible. It uses a lookup table stored as a serialised string
 * in a ResourceSet and two server operations, one reporting the server's assembly version and one
 * reporting a version compatible with a given server version. VersionLookupTable is rebuilt from
 * the resource on every call to IsCompatible or GetCompatibleVersion.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Resources;
using IXTETOR.db;

namespace IXTETOR
{
    public class VersionControl
    {
        public class VersionLookupTableRow
        {
            public string ThisVersion { get; set; }

            public string ThatVersion { get; set; }
        }

        private static List<VersionLookupTableRow> VersionLookupTable(ResourceSet resourceSet)
        {
            // Deserialises the resource string named VersionLookupTable with Helpers.Deserialise
            // and sorts the rows by ThisVersion.
            return ((IEnumerable<VersionLookupTableRow>)Helpers.Deserialise(resourceSet.GetString(@"VersionLookupTable"), typeof(List<VersionLookupTableRow>))).OrderBy(x => x.ThisVersion).ToList();
        }

        public static bool IsCompatible(string thisVersion, string thatVersion, ResourceSet resourceSet)
        {
            try
            {
                // True when at least one row pairs exactly these two version strings. The
                // comparison is exact and case-sensitive.
                return VersionLookupTable(resourceSet).Count(v => v.ThisVersion == thisVersion && v.ThatVersion == thatVersion) > 0;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static string GetCompatibleVersion(string thisVersion, ResourceSet resourceSet)
        {
            try
            {
                // Returns the ThatVersion of the first row whose ThisVersion matches, or null when
                // none does.
                var compitableVersion = VersionLookupTable(resourceSet).Where(v => v.ThisVersion == thisVersion).OrderByDescending(v => v.ThisVersion).FirstOrDefault();
                return compitableVersion == null ? null : compitableVersion.ThatVersion;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static string GetCompatibleVersionFromServer(string thatVersion, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();
                // The version is sent quoted, as a data-service string literal. SingleOrDefault
                // returns null when the operation returns nothing, and throws if it returns more
                // than one value.
                return ctx.Execute<string>(new Uri(@"VersionControl_GetCompatibleVersion?serverVersion='" + thatVersion + "'", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static string GetServerVersion(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();
                return ctx.Execute<string>(new Uri(@"VersionControl_ServerAssemblyVersion", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }
    }
}
