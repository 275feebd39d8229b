/*
 * Reads countries whose Active flag is true, either all of them or one by id. A missing context
 * falls back to a tracking context, and any error is rethrown through
 * Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Services.Client;
using System.Linq;
using System.Linq.Expressions;
using System.Net.Http;
using IXTETOR.db;

namespace IXTETOR
{
    public static class Countries
    {
        public static List<Country> List(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Inactive countries are filtered out; an empty list, not null, is returned when
                // none are active.
                return ctx.Countries.Where(c => c.Active == true).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static Country Country(int CountryId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Returns null when the id is absent or the country is inactive.
                return ctx.Countries.Where(c => c.Active == true && c.CountryId == CountryId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
