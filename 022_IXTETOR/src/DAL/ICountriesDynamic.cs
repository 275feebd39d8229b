/*
 * Contract for fetching the list of countries.
 */
using IXTETOR.db;
using System.Collections.Generic;


namespace IXTETOR.DAL
{
    public interface ICountriesDynamic
    {
        List<Country> GetCountries();
    }
}
