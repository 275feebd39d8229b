/*
 * Returns the active countries sorted by name as a list, passing any data-context error through
 * Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR.DAL
{
    public class CountriesDynamic : DalBase, ICountriesDynamic
    {
        public List<Country> GetCountries()
        {
            try
            {
                return Ctx.Countries.Where(x => x.Active == true).OrderBy(x => x.CountryName).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
